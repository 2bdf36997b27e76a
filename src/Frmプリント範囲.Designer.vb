<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmプリント範囲
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing Then
                For Each frm As Form In {gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}
                    frm.Dispose()
                Next
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ' 項目（gudt項目Data 1〜23）のラベル・From・To は全て用意し、非表示にしておく（sub項目_配列Set）。
    ' 位置・初期値・表示は Load で画面定義から決める。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.lblメーカーNmFrom = New System.Windows.Forms.Label
        Me.lbl品番NmFrom = New System.Windows.Forms.Label
        Me.btn店舗自由選択 = New System.Windows.Forms.Button
        Me.btn部門自由選択 = New System.Windows.Forms.Button
        Me.btn仕入先自由選択 = New System.Windows.Forms.Button
        Me.btnメーカー自由選択 = New System.Windows.Forms.Button
        Me.btn季節自由選択 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Call sub項目_配列Set()
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabStop = False
        '
        'lblメーカーNmFrom
        '
        Me.lblメーカーNmFrom.Name = "lblメーカーNmFrom"
        Me.lblメーカーNmFrom.Visible = False
        Me.lblメーカーNmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblメーカーNmFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblメーカーNmFrom.Size = New System.Drawing.Size(360, 23)
        '
        'lbl品番NmFrom
        '
        Me.lbl品番NmFrom.Name = "lbl品番NmFrom"
        Me.lbl品番NmFrom.Visible = False
        Me.lbl品番NmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番NmFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl品番NmFrom.Size = New System.Drawing.Size(360, 23)
        '
        'btn店舗自由選択
        '
        Me.btn店舗自由選択.Name = "btn店舗自由選択"
        Me.btn店舗自由選択.Text = "自由選択"
        Me.btn店舗自由選択.Visible = False
        Me.btn店舗自由選択.TabStop = False
        Me.btn店舗自由選択.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn店舗自由選択.Size = New System.Drawing.Size(120, 27)
        '
        'btn部門自由選択
        '
        Me.btn部門自由選択.Name = "btn部門自由選択"
        Me.btn部門自由選択.Text = "自由選択"
        Me.btn部門自由選択.Visible = False
        Me.btn部門自由選択.TabStop = False
        Me.btn部門自由選択.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn部門自由選択.Size = New System.Drawing.Size(120, 27)
        '
        'btn仕入先自由選択
        '
        Me.btn仕入先自由選択.Name = "btn仕入先自由選択"
        Me.btn仕入先自由選択.Text = "自由選択"
        Me.btn仕入先自由選択.Visible = False
        Me.btn仕入先自由選択.TabStop = False
        Me.btn仕入先自由選択.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn仕入先自由選択.Size = New System.Drawing.Size(120, 27)
        '
        'btnメーカー自由選択
        '
        Me.btnメーカー自由選択.Name = "btnメーカー自由選択"
        Me.btnメーカー自由選択.Text = "自由選択"
        Me.btnメーカー自由選択.Visible = False
        Me.btnメーカー自由選択.TabStop = False
        Me.btnメーカー自由選択.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnメーカー自由選択.Size = New System.Drawing.Size(120, 27)
        '
        'btn季節自由選択
        '
        Me.btn季節自由選択.Name = "btn季節自由選択"
        Me.btn季節自由選択.Text = "自由選択"
        Me.btn季節自由選択.Visible = False
        Me.btn季節自由選択.TabStop = False
        Me.btn季節自由選択.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn季節自由選択.Size = New System.Drawing.Size(120, 27)
        '
        'Frmプリント範囲
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1014, 713)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.lblメーカーNmFrom)
        Me.Controls.Add(Me.lbl品番NmFrom)
        Me.Controls.Add(Me.btn店舗自由選択)
        Me.Controls.Add(Me.btn部門自由選択)
        Me.Controls.Add(Me.btn仕入先自由選択)
        Me.Controls.Add(Me.btnメーカー自由選択)
        Me.Controls.Add(Me.btn季節自由選択)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Frmプリント範囲"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frmプリント範囲"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Public WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Public lbl店舗 As New System.Windows.Forms.Label
    Public txt店舗From As New NnsTextBox.NnsTextBox
    Public txt店舗To As New NnsTextBox.NnsTextBox
    Public lbl年月 As New System.Windows.Forms.Label
    Public txt年月From As New NnsTextBox.NnsTextBox
    Public txt年月To As New NnsTextBox.NnsTextBox
    Public lbl日付 As New System.Windows.Forms.Label
    Public txt日付From As New NnsTextBox.NnsTextBox
    Public txt日付To As New NnsTextBox.NnsTextBox
    Public lbl大分類 As New System.Windows.Forms.Label
    Public txt大分類From As New NnsTextBox.NnsTextBox
    Public txt大分類To As New NnsTextBox.NnsTextBox
    Public lbl分類 As New System.Windows.Forms.Label
    Public txt分類From As New NnsTextBox.NnsTextBox
    Public txt分類To As New NnsTextBox.NnsTextBox
    Public lbl部門 As New System.Windows.Forms.Label
    Public txt部門From As New NnsTextBox.NnsTextBox
    Public txt部門To As New NnsTextBox.NnsTextBox
    Public lbl仕入先 As New System.Windows.Forms.Label
    Public txt仕入先From As New NnsTextBox.NnsTextBox
    Public txt仕入先To As New NnsTextBox.NnsTextBox
    Public lblメーカー As New System.Windows.Forms.Label
    Public txtメーカーFrom As New NnsTextBox.NnsTextBox
    Public txtメーカーTo As New NnsTextBox.NnsTextBox
    Public lbl商品 As New System.Windows.Forms.Label
    Public txt商品From As New NnsTextBox.NnsTextBox
    Public txt商品To As New NnsTextBox.NnsTextBox
    Public lbl得意先 As New System.Windows.Forms.Label
    Public txt得意先From As New NnsTextBox.NnsTextBox
    Public txt得意先To As New NnsTextBox.NnsTextBox
    Public lbl担当者 As New System.Windows.Forms.Label
    Public txt担当者From As New NnsTextBox.NnsTextBox
    Public txt担当者To As New NnsTextBox.NnsTextBox
    Public lblクラス As New System.Windows.Forms.Label
    Public txtクラスFrom As New NnsTextBox.NnsTextBox
    Public txtクラスTo As New NnsTextBox.NnsTextBox
    Public lbl委託 As New System.Windows.Forms.Label
    Public txt委託From As New NnsTextBox.NnsTextBox
    Public txt委託To As New NnsTextBox.NnsTextBox
    Public lblレポート As New System.Windows.Forms.Label
    Public txtレポートFrom As New NnsTextBox.NnsTextBox
    Public txtレポートTo As New NnsTextBox.NnsTextBox
    Public lblレジ As New System.Windows.Forms.Label
    Public txtレジFrom As New NnsTextBox.NnsTextBox
    Public txtレジTo As New NnsTextBox.NnsTextBox
    Public lbl品番 As New System.Windows.Forms.Label
    Public txt品番From As New NnsTextBox.NnsTextBox
    Public txt品番to As New NnsTextBox.NnsTextBox
    Public lblカラー As New System.Windows.Forms.Label
    Public txtカラーFrom As New NnsTextBox.NnsTextBox
    Public txtカラーTo As New NnsTextBox.NnsTextBox
    Public lblサイズ As New System.Windows.Forms.Label
    Public txtサイズFrom As New NnsTextBox.NnsTextBox
    Public txtサイズTo As New NnsTextBox.NnsTextBox
    Public lbl季節 As New System.Windows.Forms.Label
    Public txt季節From As New NnsTextBox.NnsTextBox
    Public txt季節To As New NnsTextBox.NnsTextBox
    Public lbl年月日 As New System.Windows.Forms.Label
    Public txt年月日From As New NnsTextBox.NnsTextBox
    Public txt年月日To As New NnsTextBox.NnsTextBox
    Public lbl年月日２ As New System.Windows.Forms.Label
    Public txt年月日２From As New NnsTextBox.NnsTextBox
    Public txt年月日２To As New NnsTextBox.NnsTextBox
    Public lbl年月日３ As New System.Windows.Forms.Label
    Public txt年月日３From As New NnsTextBox.NnsTextBox
    Public txt年月日３To As New NnsTextBox.NnsTextBox
    Public lbl年月日４ As New System.Windows.Forms.Label
    Public txt年月日４From As New NnsTextBox.NnsTextBox
    Public txt年月日４To As New NnsTextBox.NnsTextBox
    Public lblメーカーNmFrom As System.Windows.Forms.Label
    Public lbl品番NmFrom As System.Windows.Forms.Label
    Public btn店舗自由選択 As System.Windows.Forms.Button
    Public btn部門自由選択 As System.Windows.Forms.Button
    Public btn仕入先自由選択 As System.Windows.Forms.Button
    Public btnメーカー自由選択 As System.Windows.Forms.Button
    Public btn季節自由選択 As System.Windows.Forms.Button
End Class
