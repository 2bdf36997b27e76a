Option Strict Off
Option Explicit On

' The shared controls: function-key rules of cntFkeyPanel, format and range check of NnsTextBox.
Public Class ControlTests

    ' Exposes the protected leave / key-press steps of the box.
    Private Class TestBox
        Inherits NnsTextBox.NnsTextBox
        ''' <summary>
        ''' Calls the protected OnLeave directly, so the format and range check run without any
        ''' focus change.
        ''' </summary>
        Public Sub DoLeave()
            OnLeave(EventArgs.Empty)
        End Sub
        ''' <summary>
        ''' Returns e.Handled after the box's own key check: True means the character was refused.
        ''' </summary>
        Public Function DoKeyPress(ByVal ch As Char) As Boolean
            Dim e As New KeyPressEventArgs(ch)
            OnKeyPress(e)
            Return e.Handled
        End Function
    End Class

    <Fact>
    Public Sub FkeyRaisesOnlyEnabledKeysAndBank2AddsTwelve()
        Using frm As New Form, fp As New cntFkeyPanel.cntFkeyPanel
            frm.Controls.Add(fp)
            Dim lst As New List(Of Integer)
            ' Records each key number the panel raises.
            AddHandler fp.cntFkey_Down, Sub(k) lst.Add(k)
            fp.mcntFP_Init()
            fp.mcntFPintF_FUNC(0) = True
            fp.mcntFPintF_FUNC(1) = True
            fp.mcntFPintF_FUNC(2) = False
            fp.mcntFPintF_FUNC(13) = True
            ' Shows bank 1, where key n maps to n.
            fp.cntsubFP_Disp(1)

            ' The flags are indexed by key number: FUNC(1) is on, so key 1 is raised, and FUNC(2)
            ' is off, so key 2 is not.
            fp.cntFkey_Down_Chk(1)
            fp.cntFkey_Down_Chk(2)
            ' In bank 2, key n becomes n + 12. Key 1 becomes 13, which is enabled; key 2 becomes
            ' 14, which was never enabled.
            fp.cntsubFP_Disp(2)         ' Shift held
            fp.cntFkey_Down_Chk(1)
            fp.cntFkey_Down_Chk(2)
            fp.cntsubFP_Disp(1)         ' Shift released
            fp.cntFkey_Down_Chk(1)
            ' Traced: 1 in bank 1, 13 in bank 2, and 1 again once back in bank 1.
            Assert.Equal(New Integer() {1, 13, 1}, lst.ToArray)

            ' Init clears the enabled flags.
            fp.mcntFP_Init()
            fp.mcntFPintF_FUNC(0) = True
            fp.cntFkey_Down_Chk(1)
            ' After Init only FUNC(0) is on, so key 1 raises nothing and the count stays 3.
            Assert.Equal(3, lst.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NumberBoxFormatsAndChecksRangeOnLeave()
        Using frm As New Form, txt As New TestBox
            frm.Controls.Add(txt)
            txt.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
            txt.NnsFormat = """0000/00/00"""
            ' The range uses the unformatted number, so dates from 2000/01/01 to 2099/12/31 pass.
            txt.NnsMinValue = 20000101D
            txt.NnsMaxValue = 20991231D

            txt.Text = "20261215"
            txt.DoLeave()
            Assert.Equal("2026/12/15", txt.Text)
            Assert.False(txt.NnsErrValue)

            ' Already formatted text is compared without the "/".
            txt.DoLeave()
            Assert.Equal("2026/12/15", txt.Text)
            Assert.False(txt.NnsErrValue)

            txt.Text = "19991231"
            txt.DoLeave()
            Assert.Equal("1999/12/31", txt.Text)
            ' A value below the minimum is still formatted, but the error flag is set.
            Assert.True(txt.NnsErrValue)

            txt.NnsFormat = "#####0"
            txt.NnsMinValue = 0D
            txt.NnsMaxValue = 99999D
            txt.Text = "12"
            txt.DoLeave()
            ' The format "#####0" leaves 12 as "12", with no padding.
            Assert.Equal("12", txt.Text)
            Assert.False(txt.NnsErrValue)
        End Using
    End Sub

    <Fact>
    Public Sub KeyPressKeepsDigitsAndShiftJisByteLimit()
        Using txt As New TestBox
            txt.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
            ' In NUMBER mode letters and the minus sign are refused, while digits pass.
            Assert.True(txt.DoKeyPress("a"c))
            Assert.True(txt.DoKeyPress("-"c))
            Assert.False(txt.DoKeyPress("5"c))

            txt.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
            ' NnsMaxByte counts Shift_JIS bytes: あ and い are two bytes each, and a is one.
            txt.NnsMaxByte = 4
            txt.Text = "あ"
            ' The caret is placed at the end so the key press counts as an append.
            txt.SelectionStart = txt.Text.Length
            Assert.False(txt.DoKeyPress("い"c))     ' 2 + 2 bytes
            txt.Text = "あa"
            txt.SelectionStart = txt.Text.Length
            Assert.True(txt.DoKeyPress("い"c))      ' 3 + 2 bytes
        End Using
    End Sub

End Class
