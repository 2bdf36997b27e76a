Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

''' <summary>
''' F17 設定：帳票のプリンター。選んだ（または入力した）名前を画面定義ファイルの Xmlプリンター に保存し、
''' gstrPrinterNm とヘッダーの 11 番に反映する。
''' </summary>
Public Class FrmSK2415_設定
    Inherits System.Windows.Forms.Form

    Public lblプリンター As System.Windows.Forms.Label
    Public cmbプリンター As System.Windows.Forms.ComboBox
    Public btnOK As System.Windows.Forms.Button
    Public btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' The definition file is read and written with this same encoding, so its text round-trips
    ''' unchanged.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    Public Sub New()
        MyBase.New()
        Dim fnt As New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblプリンター = New System.Windows.Forms.Label
        cmbプリンター = New System.Windows.Forms.ComboBox
        btnOK = New System.Windows.Forms.Button
        btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        lblプリンター.Text = "帳票プリンター:"
        lblプリンター.Font = fnt
        lblプリンター.Location = New System.Drawing.Point(12, 20)
        lblプリンター.Size = New System.Drawing.Size(140, 23)
        lblプリンター.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        cmbプリンター.Font = fnt
        ' The DropDown style lets the user type a name that is not in the installed list.
        cmbプリンター.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        cmbプリンター.Location = New System.Drawing.Point(156, 20)
        cmbプリンター.Size = New System.Drawing.Size(320, 23)
        cmbプリンター.TabIndex = 0
        btnOK.Text = "ＯＫ"
        btnOK.Location = New System.Drawing.Point(292, 64)
        btnOK.Size = New System.Drawing.Size(88, 30)
        btnOK.TabIndex = 1
        btnCancel.Text = "取消"
        btnCancel.Location = New System.Drawing.Point(388, 64)
        btnCancel.Size = New System.Drawing.Size(88, 30)
        btnCancel.TabIndex = 2
        ' Cancel closes the dialog without saving. OK has no DialogResult of its own, so it closes
        ' only after btnOK_Click saves successfully.
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ClientSize = New System.Drawing.Size(490, 106)
        Me.Controls.Add(lblプリンター)
        Me.Controls.Add(cmbプリンター)
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = gstrPGMID & " 設定"
        Me.ResumeLayout(False)
        ' The OK handler is attached by hand here because btnOK is a plain field without
        ' WithEvents.
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Private Sub FrmSK2415_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cmbプリンター.Items.Clear()
        Try
            For Each strNm As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                cmbプリンター.Items.Add(strNm)
            Next
        Catch ex As Exception
            ' プリンターが取れない環境（Mono 等）は入力のみ
        End Try
        ' The current setting is shown even when it is not among the installed printers.
        cmbプリンター.Text = gstrPrinterNm
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The name is trimmed before saving, and an empty name is saved as it is.
        If fncプリンター_Save(cmbプリンター.Text.Trim) = False Then
            MsgBox("設定を保存できませんでした。")
            Exit Sub
        End If
        ' If saving fails, execution has already left this method, so the dialog stays open and
        ' the user can retry or cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' 画面定義ファイル（gstrAPL_PATH ＋ mstr画面定義_File）の Xmlプリンター を書き換える。
    ''' </summary>
    Public Function fncプリンター_Save(ByVal strPrinter As String) As Boolean
        ' The whole file is deserialized, only Xmlプリンター is replaced, and the file is written back,
        ' so the other settings in XmlData are kept.
        Dim serializer As New XmlSerializer(GetType(mFrmSK2415.XmlData))
        ' The folder and the file name from the range form are joined by plain concatenation.
        Dim strFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        Dim udtXml As mFrmSK2415.XmlData

        Try
            ' The reader is closed before the writer opens the same file.
            Using sr As New System.IO.StreamReader(strFile, Shift_JIS)
                udtXml = CType(serializer.Deserialize(sr), mFrmSK2415.XmlData)
            End Using
            udtXml.Xmlプリンター = strPrinter
            Using sw As New System.IO.StreamWriter(strFile, False, Shift_JIS)
                serializer.Serialize(sw, udtXml)
            End Using
        Catch ex As Exception
            ' Any read, parse or write error returns False, and the global and the header then
            ' stay unchanged.
            Return False
        End Try

        ' The global and header label 11 are updated only after the file has been written.
        gstrPrinterNm = strPrinter
        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = strPrinter
        gFrmプリント範囲.CntHP.mcntHP_Disp()
        Return True
    End Function

End Class
