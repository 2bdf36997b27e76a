Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Windows.Forms

Namespace NnsTextBox

    ''' <summary>
    ''' 入力用テキストボックス
    ''' 入力文字の制限(数値/半角/全角、Shift_JISのバイト数)、Enterで次項目へ、
    ''' 数値は離脱時に書式(NnsFormat)で表示し範囲(NnsMinValue～NnsMaxValue)外ならNnsErrValue=True
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        '入力文字の種類
        Public Enum CHAR_MODE
            ALL = 0         '全て
            ANK = 1         '半角のみ
            ZENKAKU = 2     '全角のみ
            NUMBER = 3      '数値
        End Enum

        '用途(表示上の区分)
        Public Enum USE_MODE
            通常 = 0
            日付 = 1
            時刻 = 2
            金額 = 3
        End Enum

        ''' <summary>
        ''' Code page 932 is Shift_JIS. Half-width characters count 1 byte and full-width characters
        ''' count 2, and the ANK, ZENKAKU and NnsMaxByte checks all rest on this.
        ''' </summary>
        Private Shared ReadOnly mencSJIS As Encoding = Encoding.GetEncoding(932)

        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.ALL
        Public Property NnsDecimal As Integer = 0               '小数桁数
        Public Property NnsDefault As String = ""               '空で離脱した時の値
        Public Property NnsErrValue As Boolean = False          '範囲外入力中
        Public Property NnsExitCheck As Boolean = True          '離脱時の範囲チェック
        Public Property NnsFormat As String = ""                '数値の表示書式(前後の " は外して使う)
        Public Property NnsMaxByte As Integer = 0               '最大バイト数(Shift_JIS) 0:制限なし
        ''' <summary>
        ''' With the default minimum of 0, a negative entry is out of range even when Nnsﾏｲﾅｽ allows
        ''' typing '-', unless NnsMinValue is lowered.
        ''' </summary>
        Public Property NnsMaxValue As Decimal = 999999999999D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMode As USE_MODE = USE_MODE.通常
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True          'Enterで次の項目へ
        Public Property NnsOnlyChar As String = ""              '入力できる文字(空:制限なし)
        Public Property NnsSelAll As Boolean = True             '入った時に全選択
        Public Property Nnsﾏｲﾅｽ As Boolean = False             'マイナス入力可

        '=== 入る時：数値は書式を外して編集、全選択 ===
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            ' Removes the display format for editing. Text shown as 1234/56/78 becomes 12345678.
            If NnsCharMode = CHAR_MODE.NUMBER AndAlso fncFormatStr() <> "" Then
                Me.Text = fncNumOnly(Me.Text)
            End If
            If NnsSelAll Then Me.SelectAll()
            MyBase.OnEnter(e)
        End Sub

        '=== 離脱時：書式表示と範囲チェック(Leaveイベントより前) ===
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            ' Runs before the base call, so Leave handlers already see the formatted text and the
            ' updated NnsErrValue.
            subExitCheck()
            MyBase.OnLeave(e)
        End Sub

        Private Sub subExitCheck()
            ' The default applies in every mode. In NUMBER mode it is then parsed and formatted
            ' like typed input.
            If Me.Text = "" AndAlso NnsDefault <> "" Then Me.Text = NnsDefault
            If NnsCharMode <> CHAR_MODE.NUMBER Then Exit Sub

            Dim strNum As String = fncNumOnly(Me.Text)
            ' Empty text, or text with no digit, sign or point, is not an error and is left
            ' unformatted.
            If strNum = "" Then
                NnsErrValue = False
                Exit Sub
            End If
            Dim decVal As Decimal
            ' Text that keeps invalid characters after stripping, such as "1.2.3" or "1-2", is
            ' marked as an error and left as it is.
            If Not Decimal.TryParse(strNum, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, decVal) Then
                NnsErrValue = True
                Exit Sub
            End If
            ' With NnsExitCheck False, the range is never reported, though the value is still
            ' formatted.
            NnsErrValue = NnsExitCheck AndAlso (decVal < NnsMinValue OrElse decVal > NnsMaxValue)
            If fncFormatStr() <> "" Then
                ' Formats with the invariant culture. Format "0000/00/00" turns 12345678 into
                ' 1234/56/78, and "#,##0" turns 1234 into 1,234.
                Me.Text = decVal.ToString(fncFormatStr(), Globalization.CultureInfo.InvariantCulture)
            End If
        End Sub

        '書式(デザイナーの値は """0000/00/00""" のように " で囲まれている)
        Private Function fncFormatStr() As String
            Dim strFmt As String = If(NnsFormat, "").Trim
            If strFmt.Length >= 2 AndAlso strFmt.StartsWith("""") AndAlso strFmt.EndsWith("""") Then
                ' A designer value of """#,##0""" becomes #,##0.
                strFmt = strFmt.Substring(1, strFmt.Length - 2)
            End If
            Return strFmt
        End Function

        '数字・マイナス・小数点だけを残す(書式の文字を外す)
        Private Function fncNumOnly(ByVal strVal As String) As String
            Dim sb As New StringBuilder
            For Each ch As Char In If(strVal, "")
                ' Keeps only digits, '-' and '.' wherever they occur, so "-1,234.5円" becomes
                ' "-1234.5".
                If (ch >= "0"c AndAlso ch <= "9"c) OrElse ch = "-"c OrElse ch = "."c Then sb.Append(ch)
            Next
            Return sb.ToString
        End Function

        '=== Enter で次の項目へ ===
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Only plain Enter matches. Claiming it as an input key sends it to OnKeyDown instead
            ' of letting the form handle it first.
            If NnsNextFocus AndAlso keyData = Keys.Enter Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' The base runs first, so a KeyDown handler can set Handled and stop the move to the
            ' next control.
            MyBase.OnKeyDown(e)
            If e.Handled Then Exit Sub
            If NnsNextFocus AndAlso e.KeyCode = Keys.Enter AndAlso Not e.Shift AndAlso Not e.Control Then
                e.Handled = True
                ' Suppressing the key press keeps the Enter character out of OnKeyPress and the
                ' text.
                e.SuppressKeyPress = True
                Dim frm As Form = Me.FindForm
                ' Moves forward through tab-stop controls, including nested ones, and wraps from
                ' the last control to the first.
                If frm IsNot Nothing Then frm.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        '=== 入力文字の制限 ===
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled Then Exit Sub
            Dim ch As Char = e.KeyChar
            If Char.IsControl(ch) Then
                ' Carriage return is swallowed when Enter moves focus. Other control characters,
                ' such as Backspace, pass without any checks.
                If ch = ControlChars.Cr AndAlso NnsNextFocus Then e.Handled = True
                Exit Sub
            End If

            '選択部分を置き換えた後の文字列
            Dim strRest As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
            Dim blnOK As Boolean
            Select Case NnsCharMode
                Case CHAR_MODE.NUMBER
                    If ch >= "0"c AndAlso ch <= "9"c Then
                        ' Blocks a digit typed in front of an existing leading '-'. With "-5" and
                        ' the caret at 0, typing 3 is refused.
                        blnOK = Not (Me.SelectionStart = 0 AndAlso strRest.StartsWith("-"))
                    ElseIf ch = "-"c Then
                        ' Allows '-' only when Nnsﾏｲﾅｽ is set, only at the start and only once.
                        blnOK = Nnsﾏｲﾅｽ AndAlso Me.SelectionStart = 0 AndAlso Not strRest.Contains("-")
                    ElseIf ch = "."c Then
                        ' Allows a single '.' only when NnsDecimal is above 0. This check does not
                        ' limit the number of decimal places.
                        blnOK = NnsDecimal > 0 AndAlso Not strRest.Contains(".")
                    End If
                Case CHAR_MODE.ANK
                    blnOK = mencSJIS.GetByteCount(ch.ToString) = 1
                Case CHAR_MODE.ZENKAKU
                    blnOK = mencSJIS.GetByteCount(ch.ToString) = 2
                Case Else
                    blnOK = True
            End Select
            ' NnsOnlyChar narrows further whatever the mode has already accepted.
            If blnOK AndAlso NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(ch) < 0 Then blnOK = False
            If blnOK AndAlso NnsMaxByte > 0 Then
                ' Counts the bytes the text would have after the insert. With NnsMaxByte 4, "ab"
                ' plus "あ" makes 4 bytes and is accepted, while a further "c" would make 5 and is
                ' refused.
                blnOK = mencSJIS.GetByteCount(strRest.Insert(Me.SelectionStart, ch.ToString)) <= NnsMaxByte
            End If
            If Not blnOK Then e.Handled = True
        End Sub

    End Class

End Namespace
