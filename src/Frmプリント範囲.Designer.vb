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
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ' 項目（gudt項目Data 1〜23）のラベル・From・To は全て用意し、非表示にしておく。
    ' 位置・初期値・表示は Load で画面定義から決める。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.lbl店舗 = New System.Windows.Forms.Label
        Me.txt店舗From = New NnsTextBox.NnsTextBox
        Me.txt店舗To = New NnsTextBox.NnsTextBox
        Me.lbl年月 = New System.Windows.Forms.Label
        Me.txt年月From = New NnsTextBox.NnsTextBox
        Me.txt年月To = New NnsTextBox.NnsTextBox
        Me.lbl日付 = New System.Windows.Forms.Label
        Me.txt日付From = New NnsTextBox.NnsTextBox
        Me.txt日付To = New NnsTextBox.NnsTextBox
        Me.lbl大分類 = New System.Windows.Forms.Label
        Me.txt大分類From = New NnsTextBox.NnsTextBox
        Me.txt大分類To = New NnsTextBox.NnsTextBox
        Me.lbl分類 = New System.Windows.Forms.Label
        Me.txt分類From = New NnsTextBox.NnsTextBox
        Me.txt分類To = New NnsTextBox.NnsTextBox
        Me.lbl部門 = New System.Windows.Forms.Label
        Me.txt部門From = New NnsTextBox.NnsTextBox
        Me.txt部門To = New NnsTextBox.NnsTextBox
        Me.lbl仕入先 = New System.Windows.Forms.Label
        Me.txt仕入先From = New NnsTextBox.NnsTextBox
        Me.txt仕入先To = New NnsTextBox.NnsTextBox
        Me.lblメーカー = New System.Windows.Forms.Label
        Me.txtメーカーFrom = New NnsTextBox.NnsTextBox
        Me.txtメーカーTo = New NnsTextBox.NnsTextBox
        Me.lbl商品 = New System.Windows.Forms.Label
        Me.txt商品From = New NnsTextBox.NnsTextBox
        Me.txt商品To = New NnsTextBox.NnsTextBox
        Me.lbl得意先 = New System.Windows.Forms.Label
        Me.txt得意先From = New NnsTextBox.NnsTextBox
        Me.txt得意先To = New NnsTextBox.NnsTextBox
        Me.lbl担当者 = New System.Windows.Forms.Label
        Me.txt担当者From = New NnsTextBox.NnsTextBox
        Me.txt担当者To = New NnsTextBox.NnsTextBox
        Me.lblクラス = New System.Windows.Forms.Label
        Me.txtクラスFrom = New NnsTextBox.NnsTextBox
        Me.txtクラスTo = New NnsTextBox.NnsTextBox
        Me.lbl委託 = New System.Windows.Forms.Label
        Me.txt委託From = New NnsTextBox.NnsTextBox
        Me.txt委託To = New NnsTextBox.NnsTextBox
        Me.lblレポート = New System.Windows.Forms.Label
        Me.txtレポートFrom = New NnsTextBox.NnsTextBox
        Me.txtレポートTo = New NnsTextBox.NnsTextBox
        Me.lblレジ = New System.Windows.Forms.Label
        Me.txtレジFrom = New NnsTextBox.NnsTextBox
        Me.txtレジTo = New NnsTextBox.NnsTextBox
        Me.lbl品番 = New System.Windows.Forms.Label
        Me.txt品番From = New NnsTextBox.NnsTextBox
        Me.txt品番to = New NnsTextBox.NnsTextBox
        Me.lblカラー = New System.Windows.Forms.Label
        Me.txtカラーFrom = New NnsTextBox.NnsTextBox
        Me.txtカラーTo = New NnsTextBox.NnsTextBox
        Me.lblサイズ = New System.Windows.Forms.Label
        Me.txtサイズFrom = New NnsTextBox.NnsTextBox
        Me.txtサイズTo = New NnsTextBox.NnsTextBox
        Me.lbl季節 = New System.Windows.Forms.Label
        Me.txt季節From = New NnsTextBox.NnsTextBox
        Me.txt季節To = New NnsTextBox.NnsTextBox
        Me.lbl年月日 = New System.Windows.Forms.Label
        Me.txt年月日From = New NnsTextBox.NnsTextBox
        Me.txt年月日To = New NnsTextBox.NnsTextBox
        Me.lbl年月日２ = New System.Windows.Forms.Label
        Me.txt年月日２From = New NnsTextBox.NnsTextBox
        Me.txt年月日２To = New NnsTextBox.NnsTextBox
        Me.lbl年月日３ = New System.Windows.Forms.Label
        Me.txt年月日３From = New NnsTextBox.NnsTextBox
        Me.txt年月日３To = New NnsTextBox.NnsTextBox
        Me.lbl年月日４ = New System.Windows.Forms.Label
        Me.txt年月日４From = New NnsTextBox.NnsTextBox
        Me.txt年月日４To = New NnsTextBox.NnsTextBox
        Me.lblメーカーNmFrom = New System.Windows.Forms.Label
        Me.lbl品番NmFrom = New System.Windows.Forms.Label
        Me.btn店舗自由選択 = New System.Windows.Forms.Button
        Me.btn部門自由選択 = New System.Windows.Forms.Button
        Me.btn仕入先自由選択 = New System.Windows.Forms.Button
        Me.btnメーカー自由選択 = New System.Windows.Forms.Button
        Me.btn季節自由選択 = New System.Windows.Forms.Button
        Me.SuspendLayout()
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
        'lbl店舗
        '
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Visible = False
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt店舗From
        '
        Me.txt店舗From.Name = "txt店舗From"
        Me.txt店舗From.Visible = False
        Me.txt店舗From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt店舗From.TabStop = False
        '
        'txt店舗To
        '
        Me.txt店舗To.Name = "txt店舗To"
        Me.txt店舗To.Visible = False
        Me.txt店舗To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt店舗To.TabStop = False
        '
        'lbl年月
        '
        Me.lbl年月.Name = "lbl年月"
        Me.lbl年月.Visible = False
        Me.lbl年月.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt年月From
        '
        Me.txt年月From.Name = "txt年月From"
        Me.txt年月From.Visible = False
        Me.txt年月From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月From.TabStop = False
        '
        'txt年月To
        '
        Me.txt年月To.Name = "txt年月To"
        Me.txt年月To.Visible = False
        Me.txt年月To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月To.TabStop = False
        '
        'lbl日付
        '
        Me.lbl日付.Name = "lbl日付"
        Me.lbl日付.Visible = False
        Me.lbl日付.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl日付.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt日付From
        '
        Me.txt日付From.Name = "txt日付From"
        Me.txt日付From.Visible = False
        Me.txt日付From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt日付From.TabStop = False
        '
        'txt日付To
        '
        Me.txt日付To.Name = "txt日付To"
        Me.txt日付To.Visible = False
        Me.txt日付To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt日付To.TabStop = False
        '
        'lbl大分類
        '
        Me.lbl大分類.Name = "lbl大分類"
        Me.lbl大分類.Visible = False
        Me.lbl大分類.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl大分類.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt大分類From
        '
        Me.txt大分類From.Name = "txt大分類From"
        Me.txt大分類From.Visible = False
        Me.txt大分類From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt大分類From.TabStop = False
        '
        'txt大分類To
        '
        Me.txt大分類To.Name = "txt大分類To"
        Me.txt大分類To.Visible = False
        Me.txt大分類To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt大分類To.TabStop = False
        '
        'lbl分類
        '
        Me.lbl分類.Name = "lbl分類"
        Me.lbl分類.Visible = False
        Me.lbl分類.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl分類.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt分類From
        '
        Me.txt分類From.Name = "txt分類From"
        Me.txt分類From.Visible = False
        Me.txt分類From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt分類From.TabStop = False
        '
        'txt分類To
        '
        Me.txt分類To.Name = "txt分類To"
        Me.txt分類To.Visible = False
        Me.txt分類To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt分類To.TabStop = False
        '
        'lbl部門
        '
        Me.lbl部門.Name = "lbl部門"
        Me.lbl部門.Visible = False
        Me.lbl部門.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl部門.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt部門From
        '
        Me.txt部門From.Name = "txt部門From"
        Me.txt部門From.Visible = False
        Me.txt部門From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt部門From.TabStop = False
        '
        'txt部門To
        '
        Me.txt部門To.Name = "txt部門To"
        Me.txt部門To.Visible = False
        Me.txt部門To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt部門To.TabStop = False
        '
        'lbl仕入先
        '
        Me.lbl仕入先.Name = "lbl仕入先"
        Me.lbl仕入先.Visible = False
        Me.lbl仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt仕入先From
        '
        Me.txt仕入先From.Name = "txt仕入先From"
        Me.txt仕入先From.Visible = False
        Me.txt仕入先From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt仕入先From.TabStop = False
        '
        'txt仕入先To
        '
        Me.txt仕入先To.Name = "txt仕入先To"
        Me.txt仕入先To.Visible = False
        Me.txt仕入先To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt仕入先To.TabStop = False
        '
        'lblメーカー
        '
        Me.lblメーカー.Name = "lblメーカー"
        Me.lblメーカー.Visible = False
        Me.lblメーカー.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblメーカー.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtメーカーFrom
        '
        Me.txtメーカーFrom.Name = "txtメーカーFrom"
        Me.txtメーカーFrom.Visible = False
        Me.txtメーカーFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtメーカーFrom.TabStop = False
        '
        'txtメーカーTo
        '
        Me.txtメーカーTo.Name = "txtメーカーTo"
        Me.txtメーカーTo.Visible = False
        Me.txtメーカーTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtメーカーTo.TabStop = False
        '
        'lbl商品
        '
        Me.lbl商品.Name = "lbl商品"
        Me.lbl商品.Visible = False
        Me.lbl商品.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl商品.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt商品From
        '
        Me.txt商品From.Name = "txt商品From"
        Me.txt商品From.Visible = False
        Me.txt商品From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt商品From.TabStop = False
        '
        'txt商品To
        '
        Me.txt商品To.Name = "txt商品To"
        Me.txt商品To.Visible = False
        Me.txt商品To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt商品To.TabStop = False
        '
        'lbl得意先
        '
        Me.lbl得意先.Name = "lbl得意先"
        Me.lbl得意先.Visible = False
        Me.lbl得意先.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl得意先.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt得意先From
        '
        Me.txt得意先From.Name = "txt得意先From"
        Me.txt得意先From.Visible = False
        Me.txt得意先From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt得意先From.TabStop = False
        '
        'txt得意先To
        '
        Me.txt得意先To.Name = "txt得意先To"
        Me.txt得意先To.Visible = False
        Me.txt得意先To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt得意先To.TabStop = False
        '
        'lbl担当者
        '
        Me.lbl担当者.Name = "lbl担当者"
        Me.lbl担当者.Visible = False
        Me.lbl担当者.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl担当者.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt担当者From
        '
        Me.txt担当者From.Name = "txt担当者From"
        Me.txt担当者From.Visible = False
        Me.txt担当者From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt担当者From.TabStop = False
        '
        'txt担当者To
        '
        Me.txt担当者To.Name = "txt担当者To"
        Me.txt担当者To.Visible = False
        Me.txt担当者To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt担当者To.TabStop = False
        '
        'lblクラス
        '
        Me.lblクラス.Name = "lblクラス"
        Me.lblクラス.Visible = False
        Me.lblクラス.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblクラス.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtクラスFrom
        '
        Me.txtクラスFrom.Name = "txtクラスFrom"
        Me.txtクラスFrom.Visible = False
        Me.txtクラスFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtクラスFrom.TabStop = False
        '
        'txtクラスTo
        '
        Me.txtクラスTo.Name = "txtクラスTo"
        Me.txtクラスTo.Visible = False
        Me.txtクラスTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtクラスTo.TabStop = False
        '
        'lbl委託
        '
        Me.lbl委託.Name = "lbl委託"
        Me.lbl委託.Visible = False
        Me.lbl委託.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl委託.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt委託From
        '
        Me.txt委託From.Name = "txt委託From"
        Me.txt委託From.Visible = False
        Me.txt委託From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt委託From.TabStop = False
        '
        'txt委託To
        '
        Me.txt委託To.Name = "txt委託To"
        Me.txt委託To.Visible = False
        Me.txt委託To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt委託To.TabStop = False
        '
        'lblレポート
        '
        Me.lblレポート.Name = "lblレポート"
        Me.lblレポート.Visible = False
        Me.lblレポート.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblレポート.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtレポートFrom
        '
        Me.txtレポートFrom.Name = "txtレポートFrom"
        Me.txtレポートFrom.Visible = False
        Me.txtレポートFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtレポートFrom.TabStop = False
        '
        'txtレポートTo
        '
        Me.txtレポートTo.Name = "txtレポートTo"
        Me.txtレポートTo.Visible = False
        Me.txtレポートTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtレポートTo.TabStop = False
        '
        'lblレジ
        '
        Me.lblレジ.Name = "lblレジ"
        Me.lblレジ.Visible = False
        Me.lblレジ.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblレジ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtレジFrom
        '
        Me.txtレジFrom.Name = "txtレジFrom"
        Me.txtレジFrom.Visible = False
        Me.txtレジFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtレジFrom.TabStop = False
        '
        'txtレジTo
        '
        Me.txtレジTo.Name = "txtレジTo"
        Me.txtレジTo.Visible = False
        Me.txtレジTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtレジTo.TabStop = False
        '
        'lbl品番
        '
        Me.lbl品番.Name = "lbl品番"
        Me.lbl品番.Visible = False
        Me.lbl品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt品番From
        '
        Me.txt品番From.Name = "txt品番From"
        Me.txt品番From.Visible = False
        Me.txt品番From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt品番From.TabStop = False
        '
        'txt品番to
        '
        Me.txt品番to.Name = "txt品番to"
        Me.txt品番to.Visible = False
        Me.txt品番to.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt品番to.TabStop = False
        '
        'lblカラー
        '
        Me.lblカラー.Name = "lblカラー"
        Me.lblカラー.Visible = False
        Me.lblカラー.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblカラー.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtカラーFrom
        '
        Me.txtカラーFrom.Name = "txtカラーFrom"
        Me.txtカラーFrom.Visible = False
        Me.txtカラーFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtカラーFrom.TabStop = False
        '
        'txtカラーTo
        '
        Me.txtカラーTo.Name = "txtカラーTo"
        Me.txtカラーTo.Visible = False
        Me.txtカラーTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtカラーTo.TabStop = False
        '
        'lblサイズ
        '
        Me.lblサイズ.Name = "lblサイズ"
        Me.lblサイズ.Visible = False
        Me.lblサイズ.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblサイズ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtサイズFrom
        '
        Me.txtサイズFrom.Name = "txtサイズFrom"
        Me.txtサイズFrom.Visible = False
        Me.txtサイズFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtサイズFrom.TabStop = False
        '
        'txtサイズTo
        '
        Me.txtサイズTo.Name = "txtサイズTo"
        Me.txtサイズTo.Visible = False
        Me.txtサイズTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtサイズTo.TabStop = False
        '
        'lbl季節
        '
        Me.lbl季節.Name = "lbl季節"
        Me.lbl季節.Visible = False
        Me.lbl季節.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl季節.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt季節From
        '
        Me.txt季節From.Name = "txt季節From"
        Me.txt季節From.Visible = False
        Me.txt季節From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt季節From.TabStop = False
        '
        'txt季節To
        '
        Me.txt季節To.Name = "txt季節To"
        Me.txt季節To.Visible = False
        Me.txt季節To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt季節To.TabStop = False
        '
        'lbl年月日
        '
        Me.lbl年月日.Name = "lbl年月日"
        Me.lbl年月日.Visible = False
        Me.lbl年月日.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt年月日From
        '
        Me.txt年月日From.Name = "txt年月日From"
        Me.txt年月日From.Visible = False
        Me.txt年月日From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日From.TabStop = False
        '
        'txt年月日To
        '
        Me.txt年月日To.Name = "txt年月日To"
        Me.txt年月日To.Visible = False
        Me.txt年月日To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日To.TabStop = False
        '
        'lbl年月日２
        '
        Me.lbl年月日２.Name = "lbl年月日２"
        Me.lbl年月日２.Visible = False
        Me.lbl年月日２.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月日２.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt年月日２From
        '
        Me.txt年月日２From.Name = "txt年月日２From"
        Me.txt年月日２From.Visible = False
        Me.txt年月日２From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日２From.TabStop = False
        '
        'txt年月日２To
        '
        Me.txt年月日２To.Name = "txt年月日２To"
        Me.txt年月日２To.Visible = False
        Me.txt年月日２To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日２To.TabStop = False
        '
        'lbl年月日３
        '
        Me.lbl年月日３.Name = "lbl年月日３"
        Me.lbl年月日３.Visible = False
        Me.lbl年月日３.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月日３.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt年月日３From
        '
        Me.txt年月日３From.Name = "txt年月日３From"
        Me.txt年月日３From.Visible = False
        Me.txt年月日３From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日３From.TabStop = False
        '
        'txt年月日３To
        '
        Me.txt年月日３To.Name = "txt年月日３To"
        Me.txt年月日３To.Visible = False
        Me.txt年月日３To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日３To.TabStop = False
        '
        'lbl年月日４
        '
        Me.lbl年月日４.Name = "lbl年月日４"
        Me.lbl年月日４.Visible = False
        Me.lbl年月日４.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月日４.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt年月日４From
        '
        Me.txt年月日４From.Name = "txt年月日４From"
        Me.txt年月日４From.Visible = False
        Me.txt年月日４From.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日４From.TabStop = False
        '
        'txt年月日４To
        '
        Me.txt年月日４To.Name = "txt年月日４To"
        Me.txt年月日４To.Visible = False
        Me.txt年月日４To.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt年月日４To.TabStop = False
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
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.txt店舗From)
        Me.Controls.Add(Me.txt店舗To)
        Me.Controls.Add(Me.lbl年月)
        Me.Controls.Add(Me.txt年月From)
        Me.Controls.Add(Me.txt年月To)
        Me.Controls.Add(Me.lbl日付)
        Me.Controls.Add(Me.txt日付From)
        Me.Controls.Add(Me.txt日付To)
        Me.Controls.Add(Me.lbl大分類)
        Me.Controls.Add(Me.txt大分類From)
        Me.Controls.Add(Me.txt大分類To)
        Me.Controls.Add(Me.lbl分類)
        Me.Controls.Add(Me.txt分類From)
        Me.Controls.Add(Me.txt分類To)
        Me.Controls.Add(Me.lbl部門)
        Me.Controls.Add(Me.txt部門From)
        Me.Controls.Add(Me.txt部門To)
        Me.Controls.Add(Me.lbl仕入先)
        Me.Controls.Add(Me.txt仕入先From)
        Me.Controls.Add(Me.txt仕入先To)
        Me.Controls.Add(Me.lblメーカー)
        Me.Controls.Add(Me.txtメーカーFrom)
        Me.Controls.Add(Me.txtメーカーTo)
        Me.Controls.Add(Me.lbl商品)
        Me.Controls.Add(Me.txt商品From)
        Me.Controls.Add(Me.txt商品To)
        Me.Controls.Add(Me.lbl得意先)
        Me.Controls.Add(Me.txt得意先From)
        Me.Controls.Add(Me.txt得意先To)
        Me.Controls.Add(Me.lbl担当者)
        Me.Controls.Add(Me.txt担当者From)
        Me.Controls.Add(Me.txt担当者To)
        Me.Controls.Add(Me.lblクラス)
        Me.Controls.Add(Me.txtクラスFrom)
        Me.Controls.Add(Me.txtクラスTo)
        Me.Controls.Add(Me.lbl委託)
        Me.Controls.Add(Me.txt委託From)
        Me.Controls.Add(Me.txt委託To)
        Me.Controls.Add(Me.lblレポート)
        Me.Controls.Add(Me.txtレポートFrom)
        Me.Controls.Add(Me.txtレポートTo)
        Me.Controls.Add(Me.lblレジ)
        Me.Controls.Add(Me.txtレジFrom)
        Me.Controls.Add(Me.txtレジTo)
        Me.Controls.Add(Me.lbl品番)
        Me.Controls.Add(Me.txt品番From)
        Me.Controls.Add(Me.txt品番to)
        Me.Controls.Add(Me.lblカラー)
        Me.Controls.Add(Me.txtカラーFrom)
        Me.Controls.Add(Me.txtカラーTo)
        Me.Controls.Add(Me.lblサイズ)
        Me.Controls.Add(Me.txtサイズFrom)
        Me.Controls.Add(Me.txtサイズTo)
        Me.Controls.Add(Me.lbl季節)
        Me.Controls.Add(Me.txt季節From)
        Me.Controls.Add(Me.txt季節To)
        Me.Controls.Add(Me.lbl年月日)
        Me.Controls.Add(Me.txt年月日From)
        Me.Controls.Add(Me.txt年月日To)
        Me.Controls.Add(Me.lbl年月日２)
        Me.Controls.Add(Me.txt年月日２From)
        Me.Controls.Add(Me.txt年月日２To)
        Me.Controls.Add(Me.lbl年月日３)
        Me.Controls.Add(Me.txt年月日３From)
        Me.Controls.Add(Me.txt年月日３To)
        Me.Controls.Add(Me.lbl年月日４)
        Me.Controls.Add(Me.txt年月日４From)
        Me.Controls.Add(Me.txt年月日４To)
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
    Public lbl店舗 As System.Windows.Forms.Label
    Public txt店舗From As NnsTextBox.NnsTextBox
    Public txt店舗To As NnsTextBox.NnsTextBox
    Public lbl年月 As System.Windows.Forms.Label
    Public txt年月From As NnsTextBox.NnsTextBox
    Public txt年月To As NnsTextBox.NnsTextBox
    Public lbl日付 As System.Windows.Forms.Label
    Public txt日付From As NnsTextBox.NnsTextBox
    Public txt日付To As NnsTextBox.NnsTextBox
    Public lbl大分類 As System.Windows.Forms.Label
    Public txt大分類From As NnsTextBox.NnsTextBox
    Public txt大分類To As NnsTextBox.NnsTextBox
    Public lbl分類 As System.Windows.Forms.Label
    Public txt分類From As NnsTextBox.NnsTextBox
    Public txt分類To As NnsTextBox.NnsTextBox
    Public lbl部門 As System.Windows.Forms.Label
    Public txt部門From As NnsTextBox.NnsTextBox
    Public txt部門To As NnsTextBox.NnsTextBox
    Public lbl仕入先 As System.Windows.Forms.Label
    Public txt仕入先From As NnsTextBox.NnsTextBox
    Public txt仕入先To As NnsTextBox.NnsTextBox
    Public lblメーカー As System.Windows.Forms.Label
    Public txtメーカーFrom As NnsTextBox.NnsTextBox
    Public txtメーカーTo As NnsTextBox.NnsTextBox
    Public lbl商品 As System.Windows.Forms.Label
    Public txt商品From As NnsTextBox.NnsTextBox
    Public txt商品To As NnsTextBox.NnsTextBox
    Public lbl得意先 As System.Windows.Forms.Label
    Public txt得意先From As NnsTextBox.NnsTextBox
    Public txt得意先To As NnsTextBox.NnsTextBox
    Public lbl担当者 As System.Windows.Forms.Label
    Public txt担当者From As NnsTextBox.NnsTextBox
    Public txt担当者To As NnsTextBox.NnsTextBox
    Public lblクラス As System.Windows.Forms.Label
    Public txtクラスFrom As NnsTextBox.NnsTextBox
    Public txtクラスTo As NnsTextBox.NnsTextBox
    Public lbl委託 As System.Windows.Forms.Label
    Public txt委託From As NnsTextBox.NnsTextBox
    Public txt委託To As NnsTextBox.NnsTextBox
    Public lblレポート As System.Windows.Forms.Label
    Public txtレポートFrom As NnsTextBox.NnsTextBox
    Public txtレポートTo As NnsTextBox.NnsTextBox
    Public lblレジ As System.Windows.Forms.Label
    Public txtレジFrom As NnsTextBox.NnsTextBox
    Public txtレジTo As NnsTextBox.NnsTextBox
    Public lbl品番 As System.Windows.Forms.Label
    Public txt品番From As NnsTextBox.NnsTextBox
    Public txt品番to As NnsTextBox.NnsTextBox
    Public lblカラー As System.Windows.Forms.Label
    Public txtカラーFrom As NnsTextBox.NnsTextBox
    Public txtカラーTo As NnsTextBox.NnsTextBox
    Public lblサイズ As System.Windows.Forms.Label
    Public txtサイズFrom As NnsTextBox.NnsTextBox
    Public txtサイズTo As NnsTextBox.NnsTextBox
    Public lbl季節 As System.Windows.Forms.Label
    Public txt季節From As NnsTextBox.NnsTextBox
    Public txt季節To As NnsTextBox.NnsTextBox
    Public lbl年月日 As System.Windows.Forms.Label
    Public txt年月日From As NnsTextBox.NnsTextBox
    Public txt年月日To As NnsTextBox.NnsTextBox
    Public lbl年月日２ As System.Windows.Forms.Label
    Public txt年月日２From As NnsTextBox.NnsTextBox
    Public txt年月日２To As NnsTextBox.NnsTextBox
    Public lbl年月日３ As System.Windows.Forms.Label
    Public txt年月日３From As NnsTextBox.NnsTextBox
    Public txt年月日３To As NnsTextBox.NnsTextBox
    Public lbl年月日４ As System.Windows.Forms.Label
    Public txt年月日４From As NnsTextBox.NnsTextBox
    Public txt年月日４To As NnsTextBox.NnsTextBox
    Public lblメーカーNmFrom As System.Windows.Forms.Label
    Public lbl品番NmFrom As System.Windows.Forms.Label
    Public btn店舗自由選択 As System.Windows.Forms.Button
    Public btn部門自由選択 As System.Windows.Forms.Button
    Public btn仕入先自由選択 As System.Windows.Forms.Button
    Public btnメーカー自由選択 As System.Windows.Forms.Button
    Public btn季節自由選択 As System.Windows.Forms.Button
End Class
