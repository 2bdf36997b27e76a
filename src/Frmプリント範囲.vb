Option Strict Off
Option Explicit On

''' <summary>
''' プリント範囲（抽出条件）入力画面。
''' 項目は画面定義（gudt項目Data 1〜23、ラジオ・チェックボックス定義）から Load で組み立てる。
''' 処理は全てイベント（Frmプリント範囲_…）で呼び出し元（mFrmSK2415）に渡す。
''' </summary>
Public Class Frmプリント範囲

    '***************************************
    ' 呼び出し元へのイベント
    '***************************************
    Public Event Frmプリント範囲_ShownGo()
    ''' <summary>
    ''' Raised right after ShownGo when the form is first shown, and again after F3 resets the
    ''' inputs.
    ''' </summary>
    Public Event Frmプリント範囲_Disp_New_Go()
    ''' <summary>
    ''' Raised for F1, F12 and F17 with the key number, after subERR_Chk has set mblnERR_On for the
    ''' handler to read.
    ''' </summary>
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    ''' <summary>
    ''' These item events carry the item number 1 to 23 taken from the field's Tag. Got also carries
    ''' 101 to 105 when a free-selection button is entered.
    ''' </summary>
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    ''' <summary>
    ''' Radio events carry the option number chosen, 1 to 6; checkbox events carry the option that
    ''' was toggled.
    ''' </summary>
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

    '***************************************
    ' 呼び出し元から受け取る値
    '***************************************
    Public mcnnMate As OracleClient.OracleConnection
    Public gobjCommDB As clsCommDB
    Public mstr画面定義_File As String = ""
    ''' <summary>
    ''' This value is read only in sub初期値_Set, which allows store entry only when it is 99999.
    ''' </summary>
    Public intIn処理店舗 As Integer = 0                 ' 99999:店舗自由 それ以外:処理店舗固定

    ' 呼び出し元が差し替えるまでは共通領域の配列を使う
    Public gudtCommandData() As CommandData = modCommon.gudtCommandData
    ''' <summary>
    ''' Until a caller assigns other arrays, these fields refer to the modCommon arrays themselves,
    ''' so option clicks write straight into the shared data.
    ''' </summary>
    Public gudtチェックボックス項目Data() As ボックス項目Data = modCommon.gudtチェックボックス項目Data
    Public gudtラジオボックス項目Data() As ボックス項目Data = modCommon.gudtラジオボックス項目Data
    Public gudt項目Data() As 項目Data = modCommon.gudt項目Data

    ''' <summary>
    ''' F3 sets this to True, and this class never sets it back to False.
    ''' </summary>
    Public mblnChk_Cancel As Boolean = False
    ''' <summary>
    ''' subERR_Chk recomputes this flag and sub初期値_Set clears it.
    ''' </summary>
    Public mblnERR_On As Boolean = False
    ''' <summary>
    ''' The value is copied from modCommon on every Load and can then be changed with F13.
    ''' </summary>
    Public glngIni担当者 As Long

    '***************************************
    ' 自由選択リスト
    '***************************************
    Public gFrm店舗選択 As New Frm店舗選択
    ''' <summary>
    ''' The selection dialogs are created once with the form and reused; each one's list is loaded
    ''' on its first click.
    ''' </summary>
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Public gFrm季節選択 As New Frm季節選択

    ''' <summary>
    ''' Items are numbered from 1. Index 0 of each per-item array is unused and holds Nothing in the
    ''' arrays from sub項目_配列Set.
    ''' </summary>
    Private Const cint項目MAX As Integer = 23
    ''' <summary>
    ''' For example, an item defined at y=40 is placed at y=60.
    ''' </summary>
    Private Const cintY補正 As Integer = 20              ' ヘッダー分、定義のＹ座標を下げる

    ''' <summary>
    ''' Indexed 1 to 24 like the panel's key flags. Index 0 is never copied, so the panel's master
    ''' flag is left alone.
    ''' </summary>
    Private mblnFkey(24) As Boolean
    Private mlbl項目(cint項目MAX) As Label
    Private mtxtFrom(cint項目MAX) As NnsTextBox.NnsTextBox
    Private mtxtTo(cint項目MAX) As NnsTextBox.NnsTextBox
    Private mlbl範囲(cint項目MAX) As Label                ' 「～」
    Private mstr初期From(cint項目MAX) As String
    Private mstr初期To(cint項目MAX) As String
    Private mbln組立済 As Boolean = False

    ''' <summary>
    ''' ファンクションキーの使用可否（1〜24）。subFkey_Function で CntFP に反映する。
    ''' </summary>
    Public Property Fkey(ByVal intI As Integer) As Boolean
        Get
            Return mblnFkey(intI)
        End Get
        Set(ByVal value As Boolean)
            mblnFkey(intI) = value
        End Set
    End Property

    ''' <summary>
    ''' The flags are copied and bank 1 is redrawn. A key still raises only if the panel's master
    ''' flag is also on.
    ''' </summary>
    Public Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = mblnFkey(intI)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

#Region "Form関連のEvents"

    ''' <summary>
    ''' The person in charge is refreshed from modCommon on every Load, which discards an earlier
    ''' F13 entry.
    ''' </summary>
    Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        glngIni担当者 = modCommon.glngIni担当者
        If mbln組立済 = False Then
            ' Build runs once so that handlers are not attached twice if Load runs again. It
            ' relies on sub項目_配列Set having filled the control arrays first.
            Call sub項目_組立()
            Call subボックス_組立()
            mbln組立済 = True
        End If
        ' Unlike the build, initial values are reapplied on every Load.
        Call sub初期値_Set()
    End Sub

    Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RaiseEvent Frmプリント範囲_ShownGo()
        RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    Private Sub Frmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While Shift is held the panel shows keys 13 to 24; KeyUp switches it back.
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            e.Handled = True
            ' F1 to F12 are consecutive Keys values starting at 112, so subtracting 111 gives 1 to
            ' 12. The panel then adds 12 in bank 2; for example, Shift+F5 gives 5 and then 17.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub

    Private Sub Frmプリント範囲_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

#End Region

#Region "CntFpのファンクションキー"
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            ' Error state is computed before raising, so the handler sees the current validity of
            ' the visible fields.
            Case 1, 12, 17
                Call subERR_Chk()
                RaiseEvent Frmプリント範囲_Out(e)
            Case 3
                '中止：入力を初期値に戻す
                mblnChk_Cancel = True
                ' The reset raises TextChanged for each field, so the caller gets Txtchg events
                ' before Disp_New_Go.
                Call sub初期値_Set()
                RaiseEvent Frmプリント範囲_Disp_New_Go()
            Case 13
                '担当者
                Dim strIn As String = InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000"))
                ' Only numeric text in the range 0 to 99999 is accepted, and an empty or cancelled
                ' entry changes nothing. For example, "123" becomes 123 and is shown as 00123 in
                ' header slot 8.
                If strIn.Trim <> "" AndAlso IsNumeric(strIn) AndAlso CLng(strIn) >= 0 AndAlso CLng(strIn) <= 99999 Then
                    glngIni担当者 = CLng(strIn)
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                End If
                ' 入力中に Shift を離していても１段目に戻す
                CntFP.cntsubFP_Disp(1)
        End Select
    End Sub
#End Region

#Region "項目の組立"

    ' 項目番号 → 名前の対応（gudt項目Data の添字）。どれも非表示で画面に置く（InitializeComponent から）。
    Private Sub sub項目_配列Set()
        ' The element order fixes each item's number and Nothing at index 0 makes index equal
        ' number: for example 1 is 店舗, 3 is 日付, 8 is メーカー, 16 is 品番, 19 is 季節, and 20 to 23 are
        ' the 年月日 items.
        Dim lbl() As Label = {Nothing, lbl店舗, lbl年月, lbl日付, lbl大分類, lbl分類, lbl部門, lbl仕入先, lblメーカー, lbl商品,
                              lbl得意先, lbl担当者, lblクラス, lbl委託, lblレポート, lblレジ, lbl品番, lblカラー, lblサイズ, lbl季節,
                              lbl年月日, lbl年月日２, lbl年月日３, lbl年月日４}
        Dim txtF() As NnsTextBox.NnsTextBox = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From,
                              txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From,
                              txtレポートFrom, txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From,
                              txt年月日２From, txt年月日３From, txt年月日４From}
        Dim txtT() As NnsTextBox.NnsTextBox = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To,
                              txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To,
                              txtレポートTo, txtレジTo, txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To,
                              txt年月日２To, txt年月日３To, txt年月日４To}
        ' The arrays declared above are replaced with these; later code indexes only 1 to
        ' cint項目MAX.
        mlbl項目 = lbl
        mtxtFrom = txtF
        mtxtTo = txtT
        For intI As Integer = 1 To cint項目MAX
            ' Every control starts hidden and out of tab order; sub項目_組立 shows only the ones the
            ' definition enables.
            For Each ctl As Control In New Control() {lbl(intI), txtF(intI), txtT(intI)}
                ctl.Visible = False
                ctl.TabStop = False
                ctl.Font = New Font("ＭＳ ゴシック", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                Me.Controls.Add(ctl)
            Next
            lbl(intI).TextAlign = ContentAlignment.MiddleRight
        Next
    End Sub

    ' 日付項目（yyyymmdd を 0000/00/00 で表示）
    Private Function fnc日付項目(ByVal intI As Integer) As Boolean
        ' Items 3 and 20 to 23 are dates.
        Return intI = 3 Or (intI >= 20 And intI <= 23)
    End Function

    ' 自由選択ボタン（店舗・部門・仕入先・メーカー・季節）と Got 番号
    Private Function fnc自由選択Btn(ByVal intI As Integer, ByRef intGot As Integer) As Button
        ' The Got numbers 101 to 105 lie above the item range 1 to 23, so Got handlers can tell a
        ' button from a field.
        Select Case intI
            Case 1 : intGot = 101 : Return btn店舗自由選択
            Case 6 : intGot = 102 : Return btn部門自由選択
            Case 7 : intGot = 103 : Return btn仕入先自由選択
            Case 8 : intGot = 104 : Return btnメーカー自由選択
            Case 19 : intGot = 105 : Return btn季節自由選択
        End Select
        ' Other items have no button, so Flag 10 or 11 leaves them hidden.
        Return Nothing
    End Function

    Private Sub sub項目_組立()
        Dim intI As Integer
        Dim intX As Integer
        Dim intY As Integer
        Dim intW As Integer
        Dim intGot As Integer
        Dim btn As Button

        For intI = 1 To cint項目MAX
            ' The "～" label and the handlers are set for all 23 items, whether or not the item is
            ' shown.
            mlbl範囲(intI) = New Label
            mlbl範囲(intI).Text = "～"
            mlbl範囲(intI).Font = mlbl項目(intI).Font
            mlbl範囲(intI).Size = New Size(24, 23)
            mlbl範囲(intI).TextAlign = ContentAlignment.MiddleCenter
            mlbl範囲(intI).Visible = False
            Me.Controls.Add(mlbl範囲(intI))

            ' The Tag holds the item number, which every text handler reads back.
            mtxtFrom(intI).Tag = intI
            mtxtTo(intI).Tag = intI
            AddHandler mtxtFrom(intI).Enter, AddressOf subTxt_Enter
            AddHandler mtxtTo(intI).Enter, AddressOf subTxt_Enter
            AddHandler mtxtFrom(intI).Leave, AddressOf subTxt_Leave
            AddHandler mtxtTo(intI).Leave, AddressOf subTxt_Leave
            AddHandler mtxtFrom(intI).TextChanged, AddressOf subTxt_TextChanged
            AddHandler mtxtTo(intI).TextChanged, AddressOf subTxt_TextChanged
            AddHandler mtxtFrom(intI).KeyDown, AddressOf subTxt_KeyDown
            AddHandler mtxtTo(intI).KeyDown, AddressOf subTxt_KeyDown

            ' Items beyond the end of the definition array stay hidden.
            If intI > UBound(gudt項目Data) Then Continue For
            With gudt項目Data(intI)
                intX = .mintPosX
                ' mintPosX is the left edge of the From field. The label fills a 200-wide slot
                ' ending 4 pixels before it, so PosX 250 puts the label at 46 to 246.
                intY = .mintPosY + cintY補正

                ' ラベル：入力欄の左に右寄せ（名称末尾の「:」は付けない。メッセージは「名称　を設定してください。」）
                mlbl項目(intI).Text = If(.mstrName, "").Trim.TrimEnd(":"c)
                mlbl項目(intI).Size = New Size(200, 23)
                mlbl項目(intI).Location = New Point(intX - 204, intY)

                ' Flag 1 means range inputs and 10 or 11 means a free-selection button; any other
                ' flag leaves the item hidden.
                Select Case .mintFlag
                    Case 1
                        mlbl項目(intI).Visible = True
                        Call sub入力欄_Set(intI, mtxtFrom(intI))
                        Call sub入力欄_Set(intI, mtxtTo(intI))
                        intW = mtxtFrom(intI).Width
                        mtxtFrom(intI).Location = New Point(intX, intY)
                        ' From gets index*2 and To gets index*2+1, so definition index 3 gives tab
                        ' order 6 and 7 and each pair stays together.
                        mtxtFrom(intI).TabIndex = .mintIndex * 2
                        mtxtFrom(intI).TabStop = True
                        mtxtFrom(intI).Visible = True
                        ' intX advances past each control, so the name label lands after the last
                        ' one. For example, PosX 300 with width 100 puts "～" at 400, To at 424 and
                        ' the name at 532.
                        intX = intX + intW
                        ' Without the To flag, To stays hidden and keeps its initial value.
                        If .mintToTxtFlag = 1 Then
                            mlbl範囲(intI).Location = New Point(intX, intY)
                            mlbl範囲(intI).Visible = True
                            mtxtTo(intI).Location = New Point(intX + 24, intY)
                            mtxtTo(intI).TabIndex = .mintIndex * 2 + 1
                            mtxtTo(intI).TabStop = True
                            mtxtTo(intI).Visible = True
                            intX = intX + 24 + intW
                        End If
                        ' 名称表示（メーカー・品番）
                        If intI = 8 Then
                            lblメーカーNmFrom.Location = New Point(intX + 8, intY)
                            lblメーカーNmFrom.Visible = True
                        End If
                        If intI = 16 Then
                            lbl品番NmFrom.Location = New Point(intX + 8, intY)
                            lbl品番NmFrom.Visible = True
                        End If
                    Case 10, 11
                        btn = fnc自由選択Btn(intI, intGot)
                        If Not btn Is Nothing Then
                            mlbl項目(intI).Visible = True
                            btn.Location = New Point(intX, intY - 2)
                            btn.Tag = intGot
                            btn.TabIndex = .mintIndex * 2
                            btn.TabStop = True
                            btn.Visible = True
                            AddHandler btn.Enter, AddressOf subBtn自由選択_Enter
                            AddHandler btn.Click, AddressOf subBtn自由選択_Click
                        End If
                End Select
            End With
        Next
    End Sub

    Private Sub sub入力欄_Set(ByVal intI As Integer, ByVal txt As NnsTextBox.NnsTextBox)
        ' The defined byte count sets the width, the length limits and the default maximum.
        Dim intByte As Integer = gudt項目Data(intI).mintNnsMaxByte
        txt.NnsNextFocus = True
        txt.NnsSelAll = True
        txt.NnsMinValue = 0
        If fnc日付項目(intI) Then
            ' Dates are always 8 digits whatever the definition says, and the mask shows 12345678
            ' as 1234/56/78.
            intByte = 8
            txt.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
            txt.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
            txt.NnsFormat = """0000/00/00"""
            txt.NnsMaxValue = 99999999
            txt.TextAlign = HorizontalAlignment.Right
            txt.Size = New Size(100, 23)
        ElseIf intI = 16 Then
            txt.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
            txt.NnsFormat = ""
            ' Width is 10 pixels per byte with a minimum of 4 bytes, plus 10: 6 bytes gives 70 and
            ' 2 bytes gives 50.
            txt.Size = New Size(Math.Max(intByte, 4) * 10 + 10, 23)
        Else
            ' A missing byte count defaults to 9 digits.
            If intByte <= 0 Then intByte = 9
            txt.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
            txt.NnsFormat = ""
            ' 上限は定義の初期値To（０－９９９９９ 等）。無ければ桁数の最大
            If gudt項目Data(intI).mlngInitTo > 0 Then
                txt.NnsMaxValue = gudt項目Data(intI).mlngInitTo
            Else
                ' 5 bytes gives 10^5-1=99999. The exponent is capped at 15 so the double result
                ' stays an exact whole number.
                txt.NnsMaxValue = CDec(10 ^ Math.Min(intByte, 15)) - 1
            End If
            txt.TextAlign = HorizontalAlignment.Right
            txt.Size = New Size(Math.Max(intByte, 4) * 10 + 10, 23)
        End If
        ' Both limits use the final byte count, which is 8 for dates.
        txt.NnsMaxByte = intByte
        txt.MaxLength = intByte
    End Sub

    ' ラジオ・チェックボックスのグループ（定義の Flag 1 のもの）
    Private Sub subボックス_組立()
        Dim intG As Integer
        For intG = 1 To 3
            ' Only radio groups 1 to 3 and checkbox groups 1 to 2 are built, and only when they
            ' are within the array and have Flag 1.
            If intG <= UBound(gudtラジオボックス項目Data) AndAlso gudtラジオボックス項目Data(intG).mintFlag = 1 Then
                Call subグループ_Set(gudtラジオボックス項目Data(intG), True, intG)
            End If
        Next
        For intG = 1 To 2
            If intG <= UBound(gudtチェックボックス項目Data) AndAlso gudtチェックボックス項目Data(intG).mintFlag = 1 Then
                Call subグループ_Set(gudtチェックボックス項目Data(intG), False, intG)
            End If
        Next
    End Sub

    Private Sub subグループ_Set(ByVal udt As ボックス項目Data, ByVal blnRadio As Boolean, ByVal intG As Integer)
        Dim gbx As New GroupBox
        Dim intN As Integer
        Dim blnFlag As Boolean
        Dim intX As Integer
        Dim intY As Integer
        Dim strNm As String = ""
        Dim blnChk As Boolean
        Dim btn As ButtonBase

        ' The group font is copied from lbl店舗, which sub項目_配列Set set to 12 pt.
        gbx.Text = If(udt.mstrGbxNm, "").Trim
        gbx.Font = lbl店舗.Font
        ' The header offset moves the group. Option coordinates are relative to the group, so they
        ' are not shifted.
        gbx.Location = New Point(udt.mintLocationX, udt.mintLocationY + cintY補正)
        gbx.Size = New Size(udt.mintSizeWidth, udt.mintSizeHeight)
        ' Up to 6 options are read, and those whose flag is off are skipped.
        For intN = 1 To 6
            Call subボックス項目_Get(udt, intN, blnFlag, intX, intY, strNm, blnChk)
            If blnFlag = False Then Continue For
            If blnRadio Then
                btn = New RadioButton
                CType(btn, RadioButton).Checked = blnChk
            Else
                btn = New CheckBox
                CType(btn, CheckBox).Checked = blnChk
            End If
            btn.Text = strNm
            btn.AutoSize = True
            btn.Location = New Point(intX, intY)
            ' The Tag holds {group code, option}. Radio groups use 1 to 3 and checkbox groups 11
            ' to 12, so checkbox group 2 option 4 becomes {12, 4}.
            btn.Tag = New Integer() {If(blnRadio, 0, 10) + intG, intN}
            ' Click is used, so setting Checked here does not write back or raise events.
            AddHandler btn.Click, AddressOf subボックス_Click
            gbx.Controls.Add(btn)
        Next
        Me.Controls.Add(gbx)
    End Sub

    ''' <summary>
    ''' The six options are separate fields, so Case picks the set for option intN.
    ''' </summary>
    Private Sub subボックス項目_Get(ByVal udt As ボックス項目Data, ByVal intN As Integer, ByRef blnFlag As Boolean,
                                ByRef intX As Integer, ByRef intY As Integer, ByRef strNm As String, ByRef blnChk As Boolean)
        With udt
            Select Case intN
                Case 1 : blnFlag = .mblnchkNm1Flag : intX = .mintchkNm1_X : intY = .mintchkNm1_Y : strNm = .mstrchkNm1 : blnChk = .mblnchkNm1_Chk
                Case 2 : blnFlag = .mblnchkNm2Flag : intX = .mintchkNm2_X : intY = .mintchkNm2_Y : strNm = .mstrchkNm2 : blnChk = .mblnchkNm2_Chk
                Case 3 : blnFlag = .mblnchkNm3Flag : intX = .mintchkNm3_X : intY = .mintchkNm3_Y : strNm = .mstrchkNm3 : blnChk = .mblnchkNm3_Chk
                Case 4 : blnFlag = .mblnchkNm4Flag : intX = .mintchkNm4_X : intY = .mintchkNm4_Y : strNm = .mstrchkNm4 : blnChk = .mblnchkNm4_Chk
                Case 5 : blnFlag = .mblnchkNm5Flag : intX = .mintchkNm5_X : intY = .mintchkNm5_Y : strNm = .mstrchkNm5 : blnChk = .mblnchkNm5_Chk
                Case 6 : blnFlag = .mblnchkNm6Flag : intX = .mintchkNm6_X : intY = .mintchkNm6_Y : strNm = .mstrchkNm6 : blnChk = .mblnchkNm6_Chk
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Passed ByRef so the element of the array passed in is updated in place.
    ''' </summary>
    Private Sub subボックス項目_Chk(ByRef udt As ボックス項目Data, ByVal intN As Integer, ByVal blnChk As Boolean)
        Select Case intN
            Case 1 : udt.mblnchkNm1_Chk = blnChk
            Case 2 : udt.mblnchkNm2_Chk = blnChk
            Case 3 : udt.mblnchkNm3_Chk = blnChk
            Case 4 : udt.mblnchkNm4_Chk = blnChk
            Case 5 : udt.mblnchkNm5_Chk = blnChk
            Case 6 : udt.mblnchkNm6_Chk = blnChk
        End Select
    End Sub

    Private Sub subボックス_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim intTag() As Integer = CType(CType(sender, Control).Tag, Integer())
        Dim intN As Integer
        Dim intG As Integer = intTag(0)
        ' For a radio click all six flags are rewritten, so only the clicked option is True,
        ' hidden options included.
        If intG < 10 Then
            ' ラジオ：選ばれた番号だけ True
            For intN = 1 To 6
                Call subボックス項目_Chk(gudtラジオボックス項目Data(intG), intN, intN = intTag(1))
            Next
            Select Case intG
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intTag(1))
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intTag(1))
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intTag(1))
            End Select
        Else
            intG = intG - 10
            ' A checkbox has already toggled when Click fires, so its new Checked state is stored.
            Call subボックス項目_Chk(gudtチェックボックス項目Data(intG), intTag(1), CType(sender, CheckBox).Checked)
            Select Case intG
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(intTag(1))
                Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(intTag(1))
            End Select
        End If
    End Sub

#End Region

#Region "初期値"

    ''' <summary>
    ''' 入力欄を定義の初期値に戻す（Load と F3 中止）。店舗は処理店舗固定ならその店舗で入力不可。
    ''' </summary>
    Public Sub sub初期値_Set()
        Dim intI As Integer
        Dim lngToday As Long

        ' A preset start date replaces today as the default for empty dates.
        If gintSTART_Date > 0 Then
            lngToday = gintSTART_Date
        Else
            lngToday = CLng(Now.ToString("yyyyMMdd"))
        End If

        For intI = 1 To cint項目MAX
            If intI > UBound(gudt項目Data) Then Exit For
            With gudt項目Data(intI)
                If intI = 16 Then
                    mstr初期From(intI) = If(.mstrInitFrom, "").Trim
                    mstr初期To(intI) = If(.mstrInitTo, "").Trim
                ElseIf fnc日付項目(intI) Then
                    ' A From of 0 becomes the base date, and a To of 0 or of 99999999 and above
                    ' also becomes the base date.
                    mstr初期From(intI) = Format(If(.mlngInitFrom = 0, lngToday, .mlngInitFrom), "0000/00/00")
                    mstr初期To(intI) = Format(If(.mlngInitTo = 0 Or .mlngInitTo >= 99999999, lngToday, .mlngInitTo), "0000/00/00")
                Else
                    ' Other items start as plain numbers, 0 included.
                    mstr初期From(intI) = CStr(.mlngInitFrom)
                    mstr初期To(intI) = CStr(.mlngInitTo)
                End If
            End With
            ' 品番 gets no NnsDefault; only its text is reset.
            If intI <> 16 Then
                mtxtFrom(intI).NnsDefault = mstr初期From(intI)
                mtxtTo(intI).NnsDefault = mstr初期To(intI)
            End If
            mtxtFrom(intI).Text = mstr初期From(intI)
            mtxtTo(intI).Text = mstr初期To(intI)
            ' Error flags are cleared so a reset form starts error-free.
            mtxtFrom(intI).NnsErrValue = False
            mtxtTo(intI).NnsErrValue = False
        Next

        '処理店舗：99999 以外は固定店舗を表示して入力不可
        If intIn処理店舗 = 99999 Then
            ' These lines run after the loop, so a fixed store replaces the defined store
            ' defaults.
            txt店舗From.Enabled = True
            txt店舗To.Enabled = True
        Else
            ' The fixed store is the configured 処理店舗 unless that is 0 or 99999, in which case the
            ' configured 店舗 is used.
            Dim intTenpo As Integer = If(gintIni処理店舗 <> 0 And gintIni処理店舗 <> 99999, gintIni処理店舗, gintIni店舗)
            txt店舗From.Text = CStr(intTenpo)
            txt店舗To.Text = CStr(intTenpo)
            txt店舗From.Enabled = False
            txt店舗To.Enabled = False
        End If

        ' The names are cleared here and filled again when fields 8 or 16 are left.
        lblメーカーNmFrom.Text = ""
        lbl品番NmFrom.Text = ""
        mblnERR_On = False
    End Sub

#End Region

#Region "入力欄のイベント"

    Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim intI As Integer = CInt(CType(sender, Control).Tag)
        ' The error state is recomputed on every field exit, before the caller receives Lost.
        Call subERR_Chk()
        Select Case intI
            Case 8
                lblメーカーNmFrom.Text = fncメーカー名_Get()
            Case 16
                lbl品番NmFrom.Text = fnc品番名_Get()
        End Select
        RaiseEvent Frmプリント範囲_Lost(intI)
    End Sub

    Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Controls whose Tag is not yet set are ignored.
        If CType(sender, Control).Tag Is Nothing Then Exit Sub
        RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
        End If
    End Sub

    ' 範囲外の値を持つ入力欄が一つでもあればエラー
    Private Sub subERR_Chk()
        Dim intI As Integer
        mblnERR_On = False
        For intI = 1 To cint項目MAX
            ' Hidden fields are skipped, so items not on screen never set the error flag.
            If (mtxtFrom(intI).Visible And mtxtFrom(intI).NnsErrValue) Or (mtxtTo(intI).Visible And mtxtTo(intI).NnsErrValue) Then
                mblnERR_On = True
            End If
        Next
    End Sub

    Private Sub subBtn自由選択_Enter(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub subBtn自由選択_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' 一覧が未取得ならここで取得する
        Select Case CInt(CType(sender, Control).Tag)
            ' These Tags were set from fnc自由選択Btn.
            Case 101
                ' A count of 0 means the list is not loaded, so an empty master is queried again
                ' on each click.
                If gFrm店舗選択.mintTenpo_Max = 0 Then Call Sub店舗自由選択()
                gFrm店舗選択.ShowDialog(Me)
            Case 102
                If gFrm部門選択.mintBumon_Max = 0 Then Call Sub部門自由選択()
                gFrm部門選択.ShowDialog(Me)
            Case 103
                ' No list is loaded for the 仕入 dialog here.
                gFrm仕入選択.ShowDialog(Me)
            Case 104
                If gFrmメーカー選択.mintmaker_Max = 0 Then Call Subメーカー自由選択()
                gFrmメーカー選択.ShowDialog(Me)
            Case 105
                If gFrm季節選択.mintKisetu_Max = 0 Then Call Sub季節自由選択()
                gFrm季節選択.ShowDialog(Me)
        End Select
    End Sub

#End Region

#Region "マスター読込（名称・自由選択一覧）"

    ' ブランド名（gobjMaker）
    Private Function fncメーカー名_Get() As String
        ' A non-numeric code returns an empty name without any lookup.
        If Not IsNumeric(txtメーカーFrom.Text) Then Return ""
        If gobjMaker Is Nothing OrElse gobjMaker.mcnnMate Is Nothing Then Return ""
        ' The company is set on each call before the lookup.
        gobjMaker.mintKAISYA = gintIni会社
        Return gobjMaker.fncMaker_Nm_Get(CInt(txtメーカーFrom.Text)).Trim
    End Function

    ' 品名（gobjHinban：ブランド＋品番）
    Private Function fnc品番名_Get() As String
        ' Both a 品番 and a numeric メーカー code are needed.
        If txt品番From.Text.Trim = "" Or Not IsNumeric(txtメーカーFrom.Text) Then Return ""
        If gobjHinban Is Nothing OrElse gobjHinban.mcnnMate Is Nothing Then Return ""
        gobjHinban.mintKAISYA = gintIni会社
        Return gobjHinban.fncHinban_Nm_Get(CInt(txtメーカーFrom.Text), txt品番From.Text.Trim).Trim
    End Function

    ' マスター（cd, nm）を会社で読む
    Private Function fnc一覧_Get(ByVal strTable As String) As DataTable
        Dim dtb As New DataTable
        dtb.Columns.Add("CD", GetType(Integer))
        dtb.Columns.Add("NM", GetType(String))
        ' With no open connection the table is still returned with both columns, so callers see 0
        ' rows.
        If mcnnMate Is Nothing Then Return dtb
        If mcnnMate.State <> ConnectionState.Open Then Return dtb
        ' The table name is joined into the SQL text, while the company is passed as a parameter.
        Using cmd As New OracleClient.OracleCommand("SELECT cd, nm FROM " & strTable & " WHERE kaisya = :kaisya ORDER BY cd", mcnnMate)
            cmd.Parameters.AddWithValue(":kaisya", gintIni会社)
            Using drd As OracleClient.OracleDataReader = cmd.ExecuteReader()
                While drd.Read()
                    ' NULL names become "" and codes are converted to Integer.
                    dtb.Rows.Add(CInt(drd(0)), If(IsDBNull(drd(1)), "", CStr(drd(1)).Trim))
                End While
                drd.Close()
            End Using
        End Using
        Return dtb
    End Function

    Public Sub Sub店舗自由選択()
        Dim dtb As DataTable = fnc一覧_Get("tenpo")
        Dim intI As Integer
        With gFrm店舗選択
            .mintTenpo_Max = dtb.Rows.Count
            ' With 0 rows, ReDim to -1 gives an empty array and the count stays 0, so the next
            ' click reloads the list.
            ReDim .mudtTENPO_SET(dtb.Rows.Count - 1)
            For intI = 0 To dtb.Rows.Count - 1
                .mudtTENPO_SET(intI).blnTSEL = False
                .mudtTENPO_SET(intI).intCd = dtb.Rows(intI)("CD")
                .mudtTENPO_SET(intI).strTNM = dtb.Rows(intI)("NM")
            Next
        End With
    End Sub

    Public Sub Sub部門自由選択()
        Dim dtb As DataTable = fnc一覧_Get("bumon")
        Dim intI As Integer
        With gFrm部門選択
            ' Same mapping as the store list, filling the 部門 dialog; the maker and season lists
            ' below follow the same pattern.
            .mintBumon_Max = dtb.Rows.Count
            ReDim .mudtBUMON_SET(dtb.Rows.Count - 1)
            For intI = 0 To dtb.Rows.Count - 1
                .mudtBUMON_SET(intI).blnBSEL = False
                .mudtBUMON_SET(intI).intCd = dtb.Rows(intI)("CD")
                .mudtBUMON_SET(intI).strNM = dtb.Rows(intI)("NM")
            Next
        End With
    End Sub

    Public Sub Subメーカー自由選択()
        Dim dtb As DataTable = fnc一覧_Get("maker")
        Dim intI As Integer
        With gFrmメーカー選択
            .mintmaker_Max = dtb.Rows.Count
            ReDim .mudtmaker_SET(dtb.Rows.Count - 1)
            For intI = 0 To dtb.Rows.Count - 1
                .mudtmaker_SET(intI).blnSEL = False
                .mudtmaker_SET(intI).intCd = dtb.Rows(intI)("CD")
                .mudtmaker_SET(intI).strNM = dtb.Rows(intI)("NM")
            Next
        End With
    End Sub

    Public Sub Sub季節自由選択()
        Dim dtb As DataTable = fnc一覧_Get("kisetu")
        Dim intI As Integer
        With gFrm季節選択
            .mintKisetu_Max = dtb.Rows.Count
            ReDim .mudtKISETU_SET(dtb.Rows.Count - 1)
            For intI = 0 To dtb.Rows.Count - 1
                .mudtKISETU_SET(intI).blnSEL = False
                .mudtKISETU_SET(intI).intCd = dtb.Rows(intI)("CD")
                .mudtKISETU_SET(intI).strNM = dtb.Rows(intI)("NM")
            Next
        End With
    End Sub

#End Region

End Class
