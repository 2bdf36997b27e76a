<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm店舗別在庫
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm店舗別在庫))
        Me.mrs明細 = New GrapeCity.Win.ElTabelle.MultiRowSheet
        Me.txt基準日 = New NnsTextBox.NnsTextBox
        Me.lbl基準日 = New System.Windows.Forms.Label
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.lblMaker = New System.Windows.Forms.Label
        Me.txtMAKER = New NnsTextBox.NnsTextBox
        Me.lblMAKERNm = New System.Windows.Forms.Label
        Me.lblHinbanNM = New System.Windows.Forms.Label
        Me.txtHINBAN = New NnsTextBox.NnsTextBox
        Me.lblHinban = New System.Windows.Forms.Label
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mrs明細
        '
        Me.mrs明細.ColumnHeaders.Highlight = False
        Me.mrs明細.Data = CType(resources.GetObject("mrs明細.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs明細.Location = New System.Drawing.Point(4, 152)
        Me.mrs明細.MaxMRows = 1
        Me.mrs明細.Name = "mrs明細"
        Me.mrs明細.RowFooters.MaxMFooters = 1
        Me.mrs明細.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.Vertical
        Me.mrs明細.RowHeaders.MaxMHeaders = 1
        Me.mrs明細.Size = New System.Drawing.Size(1008, 460)
        Me.mrs明細.TabIndex = 27
        Me.mrs明細.Text = "MultiRowSheet1"
        '
        'txt基準日
        '
        Me.txt基準日.Enabled = False
        Me.txt基準日.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt基準日.Location = New System.Drawing.Point(128, 102)
        Me.txt基準日.MaxLength = 10
        Me.txt基準日.Name = "txt基準日"
        Me.txt基準日.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txt基準日.NnsDecimal = 0
        Me.txt基準日.NnsDefault = ""
        Me.txt基準日.NnsErrValue = False
        Me.txt基準日.NnsExitCheck = True
        Me.txt基準日.NnsFormat = """0000/00/00"""
        Me.txt基準日.NnsMaxByte = 8
        Me.txt基準日.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt基準日.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt基準日.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.時刻
        Me.txt基準日.NnsMsg = "入力は日付です。"
        Me.txt基準日.NnsNextFocus = True
        Me.txt基準日.NnsOnlyChar = ""
        Me.txt基準日.NnsSelAll = True
        Me.txt基準日.Nnsﾏｲﾅｽ = False
        Me.txt基準日.Size = New System.Drawing.Size(92, 23)
        Me.txt基準日.TabIndex = 25
        Me.txt基準日.Text = "0000/00/00"
        Me.txt基準日.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl基準日
        '
        Me.lbl基準日.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl基準日.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl基準日.Location = New System.Drawing.Point(8, 103)
        Me.lbl基準日.Name = "lbl基準日"
        Me.lbl基準日.Size = New System.Drawing.Size(120, 22)
        Me.lbl基準日.TabIndex = 23
        Me.lbl基準日.Text = "基準日："
        Me.lbl基準日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 22
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 21
        Me.CntHP.TabStop = False
        '
        'lblMaker
        '
        Me.lblMaker.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMaker.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMaker.Location = New System.Drawing.Point(8, 128)
        Me.lblMaker.Name = "lblMaker"
        Me.lblMaker.Size = New System.Drawing.Size(120, 22)
        Me.lblMaker.TabIndex = 28
        Me.lblMaker.Text = "基準日："
        Me.lblMaker.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMAKER
        '
        Me.txtMAKER.Enabled = False
        Me.txtMAKER.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMAKER.Location = New System.Drawing.Point(128, 128)
        Me.txtMAKER.MaxLength = 10
        Me.txtMAKER.Name = "txtMAKER"
        Me.txtMAKER.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtMAKER.NnsDecimal = 0
        Me.txtMAKER.NnsDefault = ""
        Me.txtMAKER.NnsErrValue = False
        Me.txtMAKER.NnsExitCheck = True
        Me.txtMAKER.NnsFormat = """0000/00/00"""
        Me.txtMAKER.NnsMaxByte = 8
        Me.txtMAKER.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtMAKER.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtMAKER.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.時刻
        Me.txtMAKER.NnsMsg = "入力は日付です。"
        Me.txtMAKER.NnsNextFocus = True
        Me.txtMAKER.NnsOnlyChar = ""
        Me.txtMAKER.NnsSelAll = True
        Me.txtMAKER.Nnsﾏｲﾅｽ = False
        Me.txtMAKER.Size = New System.Drawing.Size(92, 23)
        Me.txtMAKER.TabIndex = 29
        Me.txtMAKER.Text = "123456789"
        Me.txtMAKER.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMAKERNm
        '
        Me.lblMAKERNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMAKERNm.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMAKERNm.Location = New System.Drawing.Point(220, 128)
        Me.lblMAKERNm.Name = "lblMAKERNm"
        Me.lblMAKERNm.Size = New System.Drawing.Size(244, 22)
        Me.lblMAKERNm.TabIndex = 30
        Me.lblMAKERNm.Text = "基準日："
        Me.lblMAKERNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinbanNM
        '
        Me.lblHinbanNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHinbanNM.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinbanNM.Location = New System.Drawing.Point(716, 128)
        Me.lblHinbanNM.Name = "lblHinbanNM"
        Me.lblHinbanNM.Size = New System.Drawing.Size(296, 22)
        Me.lblHinbanNM.TabIndex = 33
        Me.lblHinbanNM.Text = "基準日："
        Me.lblHinbanNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHINBAN
        '
        Me.txtHINBAN.Enabled = False
        Me.txtHINBAN.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtHINBAN.Location = New System.Drawing.Point(584, 128)
        Me.txtHINBAN.MaxLength = 10
        Me.txtHINBAN.Name = "txtHINBAN"
        Me.txtHINBAN.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtHINBAN.NnsDecimal = 0
        Me.txtHINBAN.NnsDefault = ""
        Me.txtHINBAN.NnsErrValue = False
        Me.txtHINBAN.NnsExitCheck = True
        Me.txtHINBAN.NnsFormat = """0000/00/00"""
        Me.txtHINBAN.NnsMaxByte = 8
        Me.txtHINBAN.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtHINBAN.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHINBAN.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.時刻
        Me.txtHINBAN.NnsMsg = "入力は日付です。"
        Me.txtHINBAN.NnsNextFocus = True
        Me.txtHINBAN.NnsOnlyChar = ""
        Me.txtHINBAN.NnsSelAll = True
        Me.txtHINBAN.Nnsﾏｲﾅｽ = False
        Me.txtHINBAN.Size = New System.Drawing.Size(132, 23)
        Me.txtHINBAN.TabIndex = 32
        Me.txtHINBAN.Text = "123456789012345"
        '
        'lblHinban
        '
        Me.lblHinban.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHinban.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinban.Location = New System.Drawing.Point(464, 128)
        Me.lblHinban.Name = "lblHinban"
        Me.lblHinban.Size = New System.Drawing.Size(120, 22)
        Me.lblHinban.TabIndex = 31
        Me.lblHinban.Text = "基準日："
        Me.lblHinban.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm店舗別在庫
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblHinbanNM)
        Me.Controls.Add(Me.txtHINBAN)
        Me.Controls.Add(Me.lblHinban)
        Me.Controls.Add(Me.lblMAKERNm)
        Me.Controls.Add(Me.txtMAKER)
        Me.Controls.Add(Me.lblMaker)
        Me.Controls.Add(Me.mrs明細)
        Me.Controls.Add(Me.txt基準日)
        Me.Controls.Add(Me.lbl基準日)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm店舗別在庫"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5006 週間ＳＫＵ売上数"
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mrs明細 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents txt基準日 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl基準日 As System.Windows.Forms.Label
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lblMaker As System.Windows.Forms.Label
    Friend WithEvents txtMAKER As NnsTextBox.NnsTextBox
    Friend WithEvents lblMAKERNm As System.Windows.Forms.Label
    Friend WithEvents lblHinbanNM As System.Windows.Forms.Label
    Friend WithEvents txtHINBAN As NnsTextBox.NnsTextBox
    Friend WithEvents lblHinban As System.Windows.Forms.Label
End Class
