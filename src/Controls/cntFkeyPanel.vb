Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace cntFkeyPanel

    ''' <summary>
    ''' ファンクションキーパネル
    ''' 24キーを12ボタン×2段(F1～F12 / Shift押下中 F13～F24)で表示し、メッセージ行と進捗バーを持つ。
    ''' 有効なキーの押下・クリックで cntFkey_Down(キー番号 1～24) を発生させる。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Raised with a key number from 1 to 24, and only after subKey_Raise has checked the
        ''' range, the panel-wide flag and that key's own flag.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)

        ''' <summary>
        ''' Index 0 is a master switch: while it is False no key raises the event, even one whose
        ''' own flag is True. subBtn_Disp reads only indexes 1 to 24, so index 0 does not grey out
        ''' any button.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean       '0:全体の有効フラグ 1～24:各キー
        Public mcntFPstrL_NAME(24) As String        'キー名(F1 等)
        Public mcntFPstrB_NAME(24) As String        'ボタンの表示
        ''' <summary>
        ''' Both colour arrays are used only while a key's flag is on. A disabled key is drawn with
        ''' the system control back colour and gray text instead.
        ''' </summary>
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>
        ''' The label shows this text only when cntsubFP_Disp(5) is called; assigning the field
        ''' alone changes nothing on screen.
        ''' </summary>
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' The bar reads these two values only when cntsubFP_Disp(6) is called.
        ''' </summary>
        Public mcntFPintPbar(1) As Integer          '0:最大値 1:現在値

        ''' <summary>
        ''' The bank decides which half of the 24 keys the 12 buttons show, and which key number a
        ''' click or F-key press maps to.
        ''' </summary>
        Private mintBank As Integer = 1             '表示中の段 1:F1～F12 2:F13～F24
        ''' <summary>
        ''' The same 12 buttons serve both banks; each button's Tag holds its position, 0 to 11.
        ''' </summary>
        Private mbtnKey(11) As cntFkeyButton
        Private mlblMsg As Label
        Private mpgbBar As ProgressBar

        Public Sub New()
            MyBase.New()
            ' The panel is not selectable and has no tab stop, so clicking it leaves focus on the
            ' hosting form's input fields.
            Me.SetStyle(ControlStyles.Selectable, False)
            Me.TabStop = False
            Me.Size = New Size(1014, 99)
            Me.BackColor = SystemColors.Control

            mlblMsg = New Label
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.Font = New Font("MS UI Gothic", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            mlblMsg.ForeColor = Color.Red
            mlblMsg.BackColor = Color.White
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mlblMsg.Location = New Point(4, 3)
            mlblMsg.Size = New Size(756, 24)
            Me.Controls.Add(mlblMsg)

            mpgbBar = New ProgressBar
            mpgbBar.Location = New Point(766, 3)
            mpgbBar.Size = New Size(244, 24)
            mpgbBar.Minimum = 0
            mpgbBar.Maximum = 1
            mpgbBar.Value = 0
            Me.Controls.Add(mpgbBar)

            '12ボタン(4つずつの3グループ)
            Dim intX As Integer = 4
            ' Buttons are 80 wide and placed every 82 pixels, with an extra 14 pixels before the
            ' 5th and 9th to form three groups of four. Button 0 starts at x=4, button 4 at
            ' 4+4*82+14=346, and button 8 at 688. Button 11 starts at 934 and ends at 1014, the
            ' panel width.
            For intI As Integer = 0 To 11
                If intI = 4 OrElse intI = 8 Then intX += 14
                mbtnKey(intI) = New cntFkeyButton
                mbtnKey(intI).Tag = intI
                mbtnKey(intI).Location = New Point(intX, 31)
                mbtnKey(intI).Size = New Size(80, 65)
                AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
                Me.Controls.Add(mbtnKey(intI))
                intX += 82
            Next
            ' Init must come last because it writes to the label, the bar and the buttons created
            ' above.
            mcntFP_Init()
        End Sub

        '=== 初期化 ===
        Public Sub mcntFP_Init()
            ' All 25 entries are reset, including the master flag, so after Init no key raises
            ' until the caller sets the flags again.
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            ' The bank also returns to 1, so the buttons show F1 to F12.
            mintBank = 1
            mlblMsg.Text = ""
            mpgbBar.Value = 0
            subBtn_Disp()
        End Sub

        '=== 表示 1:F1～F12 2:F13～F24 5:メッセージ 6:進捗 ===
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            ' Any mode other than 1, 2, 5 or 6 is ignored.
            Select Case intMode
                ' Switching banks only redraws the buttons; no flags change. The hosting form
                ' passes 2 on Shift down and 1 on Shift up.
                Case 1, 2
                    mintBank = intMode
                    subBtn_Disp()
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
                Case 6
                    ' A maximum of zero or less shows an empty bar.
                    If mcntFPintPbar(0) <= 0 Then
                        mpgbBar.Value = 0
                        mpgbBar.Maximum = 1
                    Else
                        ' The current value is clamped to 0..maximum before it is assigned,
                        ' because ProgressBar rejects a Value outside its range. For example, with
                        ' a maximum of 50 a current value of 70 shows as 50, and -3 shows as 0.
                        mpgbBar.Value = 0
                        mpgbBar.Maximum = mcntFPintPbar(0)
                        mpgbBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mcntFPintPbar(0)))
                    End If
                    mpgbBar.Refresh()
            End Select
        End Sub

        '=== キー押下(1～12、2段目表示中は +12) ===
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' While bank 2 is shown, physical keys 1 to 12 become 13 to 24; for example, F5
            ' becomes 17. Other values pass through unchanged and are filtered in subKey_Raise.
            If mintBank = 2 AndAlso intKey >= 1 AndAlso intKey <= 12 Then intKey += 12
            subKey_Raise(intKey)
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Clicks use the same mapping: in bank 2 the button with Tag 4 gives (2-1)*12+4+1=17.
            subKey_Raise((mintBank - 1) * 12 + CInt(CType(sender, Control).Tag) + 1)
        End Sub

        Private Sub subKey_Raise(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 Then Exit Sub
            ' The key raises only if both the master flag at index 0 and its own flag are on.
            If Not mcntFPintF_FUNC(0) OrElse Not mcntFPintF_FUNC(intKey) Then Exit Sub
            RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub subBtn_Disp()
            For intI As Integer = 0 To 11
                ' This is the key number for the button in the current bank; button 0 in bank 2 is
                ' key 13.
                Dim intKey As Integer = (mintBank - 1) * 12 + intI + 1
                With mbtnKey(intI)
                    .mstrLabel = mcntFPstrL_NAME(intKey)
                    .mstrCaption = mcntFPstrB_NAME(intKey)
                    ' mblnOn also controls whether the button shows a pressed look, so a disabled
                    ' key never appears to press.
                    .mblnOn = mcntFPintF_FUNC(intKey)
                    If .mblnOn Then
                        .BackColor = mcntFPcolBColor(intKey)
                        .ForeColor = mcntFPcolFColor(intKey)
                    Else
                        .BackColor = SystemColors.Control
                        .ForeColor = SystemColors.GrayText
                    End If
                    .Invalidate()
                End With
            Next
            Me.Update()
        End Sub

    End Class

    ''' <summary>
    ''' キー1つ分のボタン(フォーカスを取らない)
    ''' </summary>
    Friend Class cntFkeyButton
        Inherits Control

        ''' <summary>
        ''' The label is drawn as a small line at the top left and the caption as large centred text
        ''' below it; subBtn_Disp sets both.
        ''' </summary>
        Friend mstrLabel As String = ""
        Friend mstrCaption As String = ""
        Friend mblnOn As Boolean
        Private mblnDown As Boolean
        ''' <summary>
        ''' This font is shared by every button and created only once.
        ''' </summary>
        Private Shared ReadOnly mfntLabel As New Font("MS UI Gothic", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        Public Sub New()
            Me.SetStyle(ControlStyles.Selectable, False)
            ' The button is owner-drawn and double-buffered, and ResizeRedraw repaints the whole
            ' face whenever the size changes.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Me.TabStop = False
            Me.Font = New Font("MS UI Gothic", 12.0!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(Me.BackColor)
            ' The face is sunken only while the left mouse button is held on an enabled key;
            ' otherwise it is raised.
            ControlPaint.DrawBorder3D(g, Me.ClientRectangle, If(mblnDown, Border3DStyle.Sunken, Border3DStyle.Raised))
            TextRenderer.DrawText(g, mstrLabel, mfntLabel, New Rectangle(4, 3, Me.Width - 8, 14), Me.ForeColor, TextFormatFlags.Left)
            ' The caption area starts at y=16, below the 14-pixel label strip, and wraps words
            ' inside the button.
            TextRenderer.DrawText(g, mstrCaption, Me.Font, New Rectangle(2, 16, Me.Width - 4, Me.Height - 20), Me.ForeColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' A disabled button still raises Click; the panel's subKey_Raise is what ignores it.
            If e.Button = MouseButtons.Left AndAlso mblnOn Then mblnDown = True : Me.Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            ' The pressed state is cleared on every mouse-up, so the face never stays sunken.
            mblnDown = False
            Me.Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

    End Class

End Namespace
