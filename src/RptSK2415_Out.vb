' Builds a printed report on ActiveReports, with its layout loaded from an embedded layout
' resource. The page header lists the print-range conditions chosen on the program's print-range
' form. A group header carries up to six column headings, each detail row holds a store code, a
' store name and three values per column, and a group footer holds per-column totals.
' DataInitialize gathers the form's selections into a DataTable, sorts them by POSY, writes the
' first ten into numbered header label slots and fills the PGMID, VER, SEQ, DATE and TITLE fields
' from program-wide values. While the report renders, the detail, group header and group footer
' handlers hide the columns after gintColumnCntLastPage once the total-page text equals
' gintPageCnt, and the detail handler shades alternate rows using the counter i. InitializeReport,
' which the constructor runs, binds the control fields, so it must finish before any of these
' handlers touch them.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

''' <summary>
''' Report class whose only state of its own, besides the control references, is the counter i;
''' everything else it prints comes from program-wide values and the print-range form.
''' </summary>
Public Class RptSK2415_Out


	''' <summary>
	''' Used only as a row counter for the alternate shading in Detail_Format, whatever its trailing
	''' comment says. DataInitialize sets it to 0 before any row formats, so this starting value of
	''' 1 never reaches a row.
	''' </summary>
	Dim i As Integer = 1		'ページカウント用
#Region " デザイナーで生成されたコード "

    ''' <summary>
    ''' Runs the base constructor first, then binds every section and control through
    ''' InitializeReport, so the event handlers below always find their fields set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

    ''' <summary>
    ''' The five sections are declared WithEvents because the Handles clauses below attach to
    ''' Detail, ghPAGETYPE and gfPAGETYPE. They stay Nothing until InitializeReport assigns them.
    ''' </summary>
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
	Private WithEvents ghPAGETYPE As DataDynamics.ActiveReports.GroupHeader = Nothing
	Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
	Private WithEvents gfPAGETYPE As DataDynamics.ActiveReports.GroupFooter = Nothing
	Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' Plain control references, each filled by position in InitializeReport. Their order of
    ''' declaration here has no effect; only the index used for each one there matters.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private Shape As DataDynamics.ActiveReports.Shape
    Private lblURI1 As DataDynamics.ActiveReports.Label
    Private lblSI1 As DataDynamics.ActiveReports.Label
    Private lblZAI1 As DataDynamics.ActiveReports.Label
    Private lblURI2 As DataDynamics.ActiveReports.Label
    Private lblSI2 As DataDynamics.ActiveReports.Label
    Private lblZAI2 As DataDynamics.ActiveReports.Label
    Private lblURI3 As DataDynamics.ActiveReports.Label
    Private lblSI3 As DataDynamics.ActiveReports.Label
    Private lblZAI3 As DataDynamics.ActiveReports.Label
    Private lblURI4 As DataDynamics.ActiveReports.Label
    Private lblSI4 As DataDynamics.ActiveReports.Label
    Private lblZAI4 As DataDynamics.ActiveReports.Label
    Private lblURI5 As DataDynamics.ActiveReports.Label
    Private lblSI5 As DataDynamics.ActiveReports.Label
    Private lblZAI5 As DataDynamics.ActiveReports.Label
    Private lblURI6 As DataDynamics.ActiveReports.Label
    Private lblSI6 As DataDynamics.ActiveReports.Label
    Private lblZAI6 As DataDynamics.ActiveReports.Label
    Private txtCOLO_NM1 As DataDynamics.ActiveReports.TextBox
    Private txtSSIZE_NM1 As DataDynamics.ActiveReports.TextBox
    Private txtCOLO_NM2 As DataDynamics.ActiveReports.TextBox
    Private txtSSIZE_NM2 As DataDynamics.ActiveReports.TextBox
    Private txtCOLO_NM3 As DataDynamics.ActiveReports.TextBox
    Private txtSSIZE_NM3 As DataDynamics.ActiveReports.TextBox
    Private txtCOLO_NM4 As DataDynamics.ActiveReports.TextBox
    Private txtSSIZE_NM4 As DataDynamics.ActiveReports.TextBox
    Private txtCOLO_NM5 As DataDynamics.ActiveReports.TextBox
    Private txtSSIZE_NM5 As DataDynamics.ActiveReports.TextBox
    Private txtCOLO_NM6 As DataDynamics.ActiveReports.TextBox
    Private txtSSIZE_NM6 As DataDynamics.ActiveReports.TextBox
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private txtURI1 As DataDynamics.ActiveReports.TextBox
    Private txtSI1 As DataDynamics.ActiveReports.TextBox
    Private txtZAI1 As DataDynamics.ActiveReports.TextBox
    Private txtURI2 As DataDynamics.ActiveReports.TextBox
    Private txtSI2 As DataDynamics.ActiveReports.TextBox
    Private txtZAI2 As DataDynamics.ActiveReports.TextBox
    Private txtURI3 As DataDynamics.ActiveReports.TextBox
    Private txtSI3 As DataDynamics.ActiveReports.TextBox
    Private txtZAI3 As DataDynamics.ActiveReports.TextBox
    Private txtURI4 As DataDynamics.ActiveReports.TextBox
    Private txtSI4 As DataDynamics.ActiveReports.TextBox
    Private txtZAI4 As DataDynamics.ActiveReports.TextBox
    Private txtURI5 As DataDynamics.ActiveReports.TextBox
    Private txtSI5 As DataDynamics.ActiveReports.TextBox
    Private txtZAI5 As DataDynamics.ActiveReports.TextBox
    Private txtURI6 As DataDynamics.ActiveReports.TextBox
    Private txtSI6 As DataDynamics.ActiveReports.TextBox
    Private txtZAI6 As DataDynamics.ActiveReports.TextBox
    Private txtBUKACD As DataDynamics.ActiveReports.TextBox
    Private Label38 As DataDynamics.ActiveReports.Label
    Private txtURI_SUM1 As DataDynamics.ActiveReports.TextBox
    Private txtSI_SUM1 As DataDynamics.ActiveReports.TextBox
    Private txtZAI_SUM1 As DataDynamics.ActiveReports.TextBox
    Private txtURI_SUM2 As DataDynamics.ActiveReports.TextBox
    Private txtSI_SUM2 As DataDynamics.ActiveReports.TextBox
    Private txtZAI_SUM2 As DataDynamics.ActiveReports.TextBox
    Private txtURI_SUM3 As DataDynamics.ActiveReports.TextBox
    Private txtSI_SUM3 As DataDynamics.ActiveReports.TextBox
    Private txtZAI_SUM3 As DataDynamics.ActiveReports.TextBox
    Private txtURI_SUM4 As DataDynamics.ActiveReports.TextBox
    Private txtSI_SUM4 As DataDynamics.ActiveReports.TextBox
    Private txtZAI_SUM4 As DataDynamics.ActiveReports.TextBox
    Private txtURI_SUM5 As DataDynamics.ActiveReports.TextBox
    Private txtSI_SUM5 As DataDynamics.ActiveReports.TextBox
    Private txtZAI_SUM5 As DataDynamics.ActiveReports.TextBox
    Private txtURI_SUM6 As DataDynamics.ActiveReports.TextBox
    Private txtSI_SUM6 As DataDynamics.ActiveReports.TextBox
    Private txtZAI_SUM6 As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です
    'また、ActiveReports デザイナを使用して変更することができます。
    'コード エディタを使用して変更しないでください。
    Public Sub InitializeReport()
        ' Loads sections and controls from the embedded resource of this name. Every later lookup
        ' by section name or control index depends on that layout, so a layout edit that reorders
        ' controls must be matched in the index list below.
        Me.LoadLayout(Me.GetType, "SK2415.RptSK2415_Out.rpx")

        ' Sections are fetched by name, so the layout must contain sections named exactly
        ' PageHeader, ghPAGETYPE, Detail, gfPAGETYPE and PageFooter, or the cast gets nothing to
        ' bind.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.ghPAGETYPE = CType(Me.Sections("ghPAGETYPE"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.gfPAGETYPE = CType(Me.Sections("gfPAGETYPE"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' PageHeader controls are bound by index 0 through 54. Each CType throws if the control at
        ' that index is of another type, so index and declared type must agree with the layout.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' The numbered slots start here. For slot N, lblN shows a condition name, lblNFrom its
        ' start value, lblNKara the separator and lblNTo its end value. Sub検索条件設定 fills slot N
        ' from the sorted row at index N-1. The indices do not follow slot order (lbl4Kara comes
        ' before lbl3Kara), so each line must be checked on its own.
        Me.lbl1 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl12 = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Label)
        ' Controls of the group header are bound by index 0 through 40, starting with the shape
        ' behind the column headings.
        Me.Shape = CType(Me.ghPAGETYPE.Controls(0), DataDynamics.ActiveReports.Shape)
        ' Per-column heading labels come in groups of three (URI, SI, ZAI) for columns 1 to 6.
        ' ghPAGETYPE_BeforePrint later hides the columns after the last one in use by looking them
        ' up by name.
        Me.lblURI1 = CType(Me.ghPAGETYPE.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSI1 = CType(Me.ghPAGETYPE.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblZAI1 = CType(Me.ghPAGETYPE.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblURI2 = CType(Me.ghPAGETYPE.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblSI2 = CType(Me.ghPAGETYPE.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblZAI2 = CType(Me.ghPAGETYPE.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblURI3 = CType(Me.ghPAGETYPE.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblSI3 = CType(Me.ghPAGETYPE.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblZAI3 = CType(Me.ghPAGETYPE.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblURI4 = CType(Me.ghPAGETYPE.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblSI4 = CType(Me.ghPAGETYPE.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblZAI4 = CType(Me.ghPAGETYPE.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblURI5 = CType(Me.ghPAGETYPE.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblSI5 = CType(Me.ghPAGETYPE.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblZAI5 = CType(Me.ghPAGETYPE.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblURI6 = CType(Me.ghPAGETYPE.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblSI6 = CType(Me.ghPAGETYPE.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblZAI6 = CType(Me.ghPAGETYPE.Controls(18), DataDynamics.ActiveReports.Label)
        ' Colour and size text boxes for columns 1 to 6. They are hidden by name together with the
        ' heading labels on the page that meets the last-page test.
        Me.txtCOLO_NM1 = CType(Me.ghPAGETYPE.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtSSIZE_NM1 = CType(Me.ghPAGETYPE.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLO_NM2 = CType(Me.ghPAGETYPE.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtSSIZE_NM2 = CType(Me.ghPAGETYPE.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLO_NM3 = CType(Me.ghPAGETYPE.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtSSIZE_NM3 = CType(Me.ghPAGETYPE.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLO_NM4 = CType(Me.ghPAGETYPE.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtSSIZE_NM4 = CType(Me.ghPAGETYPE.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLO_NM5 = CType(Me.ghPAGETYPE.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtSSIZE_NM5 = CType(Me.ghPAGETYPE.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLO_NM6 = CType(Me.ghPAGETYPE.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtSSIZE_NM6 = CType(Me.ghPAGETYPE.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.Line1 = CType(Me.ghPAGETYPE.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line2 = CType(Me.ghPAGETYPE.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.ghPAGETYPE.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.ghPAGETYPE.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.ghPAGETYPE.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.ghPAGETYPE.Controls(36), DataDynamics.ActiveReports.Line)
        ' Four band headings whose text sub検索条件設定処理 sets from entry 1 of gudt帳票ヘッダー項目Data.
        Me.lblH1 = CType(Me.ghPAGETYPE.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.ghPAGETYPE.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.ghPAGETYPE.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.ghPAGETYPE.Controls(40), DataDynamics.ActiveReports.Label)
        ' Detail controls are bound by index 0 through 20: store code, store name, then three
        ' values per column for six columns, then txtBUKACD.
        Me.txtTENPO_CD = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_NM = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtURI1 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtSI1 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI1 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtURI2 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSI2 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI2 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtURI3 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtSI3 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI3 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtURI4 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtSI4 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI4 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtURI5 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtSI5 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI5 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtURI6 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtSI6 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI6 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtBUKACD = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        ' Group footer controls are bound by index 0 through 19: a caption label, eighteen
        ' per-column total boxes in the same URI, SI, ZAI order as the detail, and a rule line.
        Me.Label38 = CType(Me.gfPAGETYPE.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtURI_SUM1 = CType(Me.gfPAGETYPE.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtSI_SUM1 = CType(Me.gfPAGETYPE.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI_SUM1 = CType(Me.gfPAGETYPE.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_SUM2 = CType(Me.gfPAGETYPE.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtSI_SUM2 = CType(Me.gfPAGETYPE.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI_SUM2 = CType(Me.gfPAGETYPE.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_SUM3 = CType(Me.gfPAGETYPE.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtSI_SUM3 = CType(Me.gfPAGETYPE.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI_SUM3 = CType(Me.gfPAGETYPE.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_SUM4 = CType(Me.gfPAGETYPE.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtSI_SUM4 = CType(Me.gfPAGETYPE.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI_SUM4 = CType(Me.gfPAGETYPE.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_SUM5 = CType(Me.gfPAGETYPE.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtSI_SUM5 = CType(Me.gfPAGETYPE.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI_SUM5 = CType(Me.gfPAGETYPE.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_SUM6 = CType(Me.gfPAGETYPE.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtSI_SUM6 = CType(Me.gfPAGETYPE.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtZAI_SUM6 = CType(Me.gfPAGETYPE.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.gfPAGETYPE.Controls(19), DataDynamics.ActiveReports.Line)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once when the report starts binding data, before any section formats. It therefore sets
    ''' up the header layout, the print-range labels and the header field values the first page
    ''' needs. SEQ is formatted with at least one digit and no grouping, and DATE takes the current
    ''' time to the second in 24-hour form, prefixed with a literal caption.
    ''' </summary>
    Private Sub RptSK2415_Out_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        If gintIniTotalPage = 1 Then        '全部同時に印字設定がある場合
            ' In the all-at-once mode, Label6 is moved to a fixed left position and the per-page
            ' number box and its label are hidden, leaving only the total-page box on show.
            Me.Label6.Left = 9.875!
            ' SummaryRunning.All makes the total-page box accumulate over the whole report instead
            ' of restarting per group. The text compared against gintPageCnt in the format
            ' handlers therefore changes meaning in this mode.
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If


        'プリント範囲ヘッダー設定
        Call sub検索条件設定処理()

        'ヘッダーフィールド設定
        Me.Fields.Add("PGMID")
        ' The field values are assigned below by looking up Fields by name, so each name must be
        ' added before its assignment. Adding the same name twice in one run would fail.
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")

        ' Restarting at 0 means the first detail row of every run is shaded Gainsboro, whatever
        ' value i held from an earlier run of the same instance.
        i = 0

        ''タイトル
        Me.Fields("TITLE").Value = gHeaderTitle
        ''プログラムＩＤ
        Me.Fields("PGMID").Value = gstrPGMID
        ''Ver情報
        Me.Fields("VER").Value = gstrVER
        ''Seq情報
        Me.Fields("SEQ").Value = Microsoft.VisualBasic.Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ''作成日付
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

    End Sub

    ''' <summary>
    ''' Called for each detail row before it is laid out. It shades the row from the parity of i
    ''' and, on the page that meets the last-page test, hides the value columns that have no data.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        'ゼブラカラー
        If i Mod 2 = 0 Then
            ' With i even the row gets the grey background. Example: i = 0, 1, 2 gives grey, none,
            ' grey for the first three rows.
            Me.Detail.BackColor = System.Drawing.Color.Gainsboro
        Else
            ' Color.Empty removes the shading, so the odd rows print with no background of their
            ' own.
            Me.Detail.BackColor = System.Drawing.Color.Empty
        End If
        ' The increment comes after the parity check, so the row seen with i = 0 is the first one
        ' shaded.
        i = i + 1

        Dim j As Integer

        ' CType parses the current text of txtTotalPage. An empty or non-numeric text throws
        ' InvalidCastException here, so the box must already hold a number when a detail row
        ' formats.
        If CType(Me.txtTotalPage.Text, Integer) = gintPageCnt Then
            '最終頁で一協議項目数
            For j = gintColumnCntLastPage + 1 To 6
                ' Controls are found by building their names, so the layout names must be txtSI1
                ' to txtSI6 and so on. Example: gintColumnCntLastPage = 4 runs j over 5 and 6
                ' only; a value of 6 or more runs no pass. No code here sets these columns visible
                ' again, so once hidden they stay hidden for every later row in the run.
                Me.Detail.Controls("txtSI" & j.ToString).Visible = False
                Me.Detail.Controls("txtURI" & j.ToString).Visible = False
                Me.Detail.Controls("txtZAI" & j.ToString).Visible = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Applies the same last-page test and column range as Detail_Format to the footer totals, so
    ''' each hidden detail column also loses its total.
    ''' </summary>
    Private Sub gfPAGETYPE_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles gfPAGETYPE.Format
        If CType(Me.txtTotalPage.Text, Integer) = gintPageCnt Then

            ' The initial 0 is overwritten at once by the For loop, which starts at
            ' gintColumnCntLastPage + 1.
            Dim j As Integer = 0

            '最終頁で一協議項目数
            For j = gintColumnCntLastPage + 1 To 6

                ' Footer controls are found by the names txtURI_SUM, txtSI_SUM and txtZAI_SUM plus
                ' the column number, so the layout must use exactly those names for columns 1 to
                ' 6.
                Me.gfPAGETYPE.Controls("txtURI_SUM" & j.ToString).Visible = False
                Me.gfPAGETYPE.Controls("txtSI_SUM" & j.ToString).Visible = False
                Me.gfPAGETYPE.Controls("txtZAI_SUM" & j.ToString).Visible = False

            Next
        End If
    End Sub

    Private Sub ghPAGETYPE_AfterPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles ghPAGETYPE.AfterPrint
    End Sub

    ''' <summary>
    ''' Hides the column headings for unused columns just before the group header prints, using the
    ''' same test and range as the detail and footer handlers, so headings, values and totals
    ''' disappear together.
    ''' </summary>
    Private Sub ghPAGETYPE_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles ghPAGETYPE.BeforePrint
        If CType(Me.txtTotalPage.Text, Integer) = gintPageCnt Then

            Dim j As Integer = 0

            '最終頁で一協議項目数
            For j = gintColumnCntLastPage + 1 To 6

                ' Five controls per unused column are hidden: colour name, size name and the three
                ' value headings. Example: with gintColumnCntLastPage = 5, only the column-6 set
                ' is hidden.
                Me.ghPAGETYPE.Controls("txtCOLO_NM" & j.ToString).Visible = False               'カラー
                Me.ghPAGETYPE.Controls("txtSSIZE_NM" & j.ToString).Visible = False              'サイズ
                Me.ghPAGETYPE.Controls("lblSI" & j.ToString).Visible = False
                Me.ghPAGETYPE.Controls("lblURI" & j.ToString).Visible = False
                Me.ghPAGETYPE.Controls("lblZAI" & j.ToString).Visible = False

            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the list of print-range conditions, sorts it by its POSY column and hands it to
    ''' Sub検索条件設定 to fill the header slots, then sets the band headings. Called only from
    ''' DataInitialize.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        ' A fresh table each call, so subdtbTitle_New_Set can add its columns without hitting
        ' names already present.
        Dim dtbTitle As New DataTable


        '追加指定されたプリント範囲を格納
        Dim dtbTemp As DataTable

        ' Ascending sort on the integer POSY column; the spaces around the name are allowed in a
        ' DataView sort expression.
        Dim strSort As String = " POSY "
        ' The columns must exist before Sub検索条件格納 creates rows with NewRow, because that method
        ' writes to them by name.
        Call subdtbTitle_New_Set(dtbTitle)

        ' Starts at -1 so that, after one increment per added row, it equals the index of the last
        ' row. With no rows it stays -1 and the fill loop in Sub検索条件設定 never runs.
        Dim intmax As Integer = -1

        'Sub検索条件に格納
        Call Sub検索条件格納(dtbTitle, intmax)

        '「追加指定」やPOSYで並べ替え
        Dim dv As DataView = dtbTitle.DefaultView
        ' Clone copies only the schema, giving an empty table of the same shape that receives the
        ' rows in sorted order.
        dtbTemp = dtbTitle.Clone
        ' Setting Sort on the default view reorders only what the view enumerates, not the table's
        ' own rows. The copy loop below is what turns that order into row positions.
        dv.Sort = strSort

        Dim drvRow As DataRowView

        ' Copies each row in POSY order into the clone. Example: rows added with POSY 30, 10, 20
        ' land at positions 0, 1, 2 as 10, 20, 30, so the POSY 10 condition fills slot 1.
        For Each drvRow In dv
            dtbTemp.ImportRow(drvRow.Row)
        Next drvRow

        ' The rows were copied by ImportRow, so clearing the unsorted table leaves the sorted copy
        ' intact. The variable then points at the sorted table.
        dtbTitle.Clear()
        dtbTitle = dtbTemp


        ' intmax still matches the sorted table, because the copy loop brought every row across
        ' and their count did not change.
        Sub検索条件設定(dtbTitle, intmax)

        ' Drops the local reference; the labels already hold their texts, so nothing later needs
        ' the table.
        dtbTitle = Nothing

        Dim cnt As Integer

        ' Only entry 1 of gudt帳票ヘッダー項目Data is used for the band headings, so that array must hold
        ' at least that index when the report runs.
        cnt = 1
        '帯の並べ替え
        lblH1.Text = gudt帳票ヘッダー項目Data(cnt).mstrHeaderNm1
        ' Each band heading takes its text from the matching field of that entry, lblH2 from
        ' mstrHeaderNm2 and so on.
        lblH2.Text = gudt帳票ヘッダー項目Data(cnt).mstrHeaderNm2
        lblH3.Text = gudt帳票ヘッダー項目Data(cnt).mstrHeaderNm3
        lblH4.Text = gudt帳票ヘッダー項目Data(cnt).mstrHeaderNm4

    End Sub

    ''' <summary>
    ''' Gives the empty table five columns with default values. A NewRow that a case below does not
    ''' complete gets "" for the text columns and 0 for the numeric ones, so a row without an end
    ''' value reads TOFLAG = 0. Called on a table that already has these columns, Columns.Add would
    ''' throw for the duplicate names.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        '項目データ格納領域　初期設定
        dtbtitle.Clear()
        ' POSY and TOFLAG are Int32 columns, so they accept the integer members copied from
        ' gudt項目Data, and the sort on POSY orders numerically.
        dtbtitle.Columns.Add("NAME", Type.GetType("System.String"))
        dtbtitle.Columns.Add("POSY", Type.GetType("System.Int32"))
        dtbtitle.Columns.Add("FROM", Type.GetType("System.String"))
        ' This column is named "To", while the rows are written through "TO". The lookup still
        ' succeeds because DataTable column names match without regard to case when only one
        ' column could match.
        dtbtitle.Columns.Add("To", Type.GetType("System.String"))
        dtbtitle.Columns.Add("TOFLAG", Type.GetType("System.Int32"))

        ' These defaults are what keep an unset TO empty and an unset TOFLAG at 0, which Sub検索条件設定
        ' reads as no end value shown.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Walks item numbers 1 to 26 and adds one row per condition in use on the print-range form.
    ''' Each row holds the item name without asterisks, its POSY, the start text, the end text and
    ''' the flag that says whether to show the end. intJ goes up by one for each added row, so the
    ''' caller knows the last valid row index.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        Dim dtr As DataRow
        Dim intIndex As Integer

        ' Items 24 to 26 match no Case below, so they never add a row however their flags are set.
        For intIndex = 1 To 26

            ' Inside this With block, .gudt項目Data refers to the form's array of item settings,
            ' read by the same item number as the Case.
            With gFrmプリント範囲
                Select Case intIndex

                    ' Item 1 can add a row even when its flag is not 1, as long as gintIni処理店舗
                    ' differs from 99999. In that case the row gets no end value, so it shows only
                    ' the start.
                    Case 1
                        ''デフォルト
                        '店舗（１条目）
                        If (.gudt項目Data(intIndex).mintFlag = 1 Or gintIni処理店舗 <> 99999) Then

                            ' Every row added in this method raises intJ by one in step with
                            ' Rows.Add; the fill loop in Sub検索条件設定 depends on that pairing to stay
                            ' within the table.
                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            ' Asterisks are removed from the item name before it becomes the
                            ' caption of a header label.
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            ' Start and end values come straight from the form's text boxes, so
                            ' the header prints them exactly as typed or shown there.
                            dtr("FROM") = gFrmプリント範囲.txt店舗From.Text

                            ' Only with gintIni処理店舗 equal to 99999 is the end value stored.
                            ' Otherwise TO and TOFLAG keep their defaults "" and 0, and the end
                            ' label stays hidden.
                            If gintIni処理店舗 = 99999 Then

                                dtr("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(dtr)

                        End If

                        ''追加指定されたプリント項目
                        If .gudt項目Data(intIndex).mintFlag = 10 Or .gudt項目Data(intIndex).mintFlag = 10 Then
                            '【店舗】自由選択がプリント範囲に設定されている場合
                            intJ = intJ + 1
                            ' A second row for item 1 when its flag is 10. If gintIni処理店舗 also
                            ' differs from 99999, item 1 contributes two rows, one range row and
                            ' one free-selection row, each taking its own slot.
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            ' Free selection is shown as a fixed caption with no end value; TOFLAG
                            ' 0 keeps the separator and end label hidden.
                            dtr("FROM") = "自由選択"
                            dtr("TO") = ""
                            dtr("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtr)
                        End If

                    ' Item 2 is added whenever the form's year-month label is visible, without
                    ' looking at its flag.
                    Case 2

                        ' Visibility of the form's label decides this row, so it depends on the
                        ' form still holding the state it was left in.
                        If gFrmプリント範囲.lbl年月.Visible Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtr("TO") = gFrmプリント範囲.txt年月To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    ' For item 3 the end value and its flag are stored only while the form's end
                    ' date box is visible. Otherwise the row shows only the start date.
                    Case 3
                        '日付

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt日付From.Text

                            ' The end date box's visibility is read at print time. If the form is
                            ' in the single-date state the row keeps TOFLAG 0.
                            If gFrmプリント範囲.txt日付To.Visible Then

                                dtr("TO") = gFrmプリント範囲.txt日付To.Text
                                dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            End If

                            dtbTitle.Rows.Add(dtr)

                        End If

                    ' From here on each Case adds a plain range row when the item's flag is 1,
                    ' taking the start and end text from that item's pair of form boxes.
                    Case 4
                        '大分類
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtr("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 5
                        '分類
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtr("TO") = gFrmプリント範囲.txt分類To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    ' Item 6 can add either a range row (flag 1) or a free-selection row (flag 10
                    ' or 11). Because one flag holds one value, this item never adds both.
                    Case 6
                        '部門（2条目）
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtr("TO") = gFrmプリント範囲.txt部門To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If


                        ''追加指定されたプリント項目
                        If .gudt項目Data(intIndex).mintFlag = 10 Or .gudt項目Data(intIndex).mintFlag = 11 Then
                            '【部門】自由選択がプリント範囲に設定されている or
                            'かつ【部門】自由選択のみin Clauseを生成する場合（従来通り）
                            intJ = intJ + 1
                            ' Flags 10 and 11 both give the same free-selection row; the report
                            ' shows no difference between them.
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = "自由選択"
                            dtr("TO") = ""
                            dtr("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtr)
                        End If

                    ' Item 7 follows the same pattern as item 6: a range row for flag 1 or a
                    ' free-selection row for flag 10 or 11.
                    Case 7

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtr("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                        If .gudt項目Data(intIndex).mintFlag = 10 Or .gudt項目Data(intIndex).mintFlag = 11 Then
                            '【仕入先】自由選択がプリント範囲に設定されている or
                            'かつ【仕入先】自由選択のみin Clauseを生成する場合（従来通り）
                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = "自由選択"
                            dtr("TO") = ""
                            dtr("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtr)
                        End If
                    ' Item 8 follows the same pattern: a range row for flag 1, a free-selection
                    ' row for 10 or 11.
                    Case 8
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtr("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                        ''追加指定されたプリント項目
                        If .gudt項目Data(intIndex).mintFlag = 10 Or .gudt項目Data(intIndex).mintFlag = 11 Then
                            '【メーカー】自由選択がプリント範囲に設定されている or
                            'かつ【メーカー】自由選択のみin Clauseを生成する場合（従来通り）
                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = "自由選択"
                            dtr("TO") = ""
                            dtr("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtr)
                        End If
                    ' Items 9 to 18 add only a range row, and only when their flag is 1; any other
                    ' flag leaves them out of the header.
                    Case 9
                        '商品
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtr("TO") = gFrmプリント範囲.txt商品To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 10


                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtr("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If


                    Case 11


                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtr("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 12

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtr("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 13

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtr("TO") = gFrmプリント範囲.txt委託To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 14

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtr("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 15

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtr("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If
                    Case 16

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' The end box here is read through the name txt品番to. VB names are not
                            ' case-sensitive, so it refers to the same member whatever case the
                            ' form declares.
                            dtr("TO") = gFrmプリント範囲.txt品番to.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 17

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtr("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 18

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtr("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    ' Item 19 adds either a range row (flag 1) or a free-selection row (flag 10 or
                    ' 11), like items 6 to 8.
                    Case 19
                        '季節
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtr("TO") = gFrmプリント範囲.txt季節To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                        ''追加指定されたプリント項目
                        If .gudt項目Data(intIndex).mintFlag = 10 Or .gudt項目Data(intIndex).mintFlag = 11 Then
                            '【季節】自由選択がプリント範囲に設定されている or
                            'かつ【季節】自由選択のみin Clauseを生成する場合（従来通り）
                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = "自由選択"
                            dtr("TO") = ""
                            dtr("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtr)
                        End If

                    ' Items 20 to 23 are four further date ranges, each added only when its flag
                    ' is 1.
                    Case 20

                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtr("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 21
                        '年月日２
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtr("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 22
                        '年月日３
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtr("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If

                    Case 23
                        '年月日４
                        If .gudt項目Data(intIndex).mintFlag = 1 Then

                            intJ = intJ + 1
                            dtr = dtbTitle.NewRow
                            dtr("POSY") = .gudt項目Data(intIndex).mintPosY
                            dtr("NAME") = Replace(.gudt項目Data(intIndex).mstrName, "*", "")
                            dtr("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtr("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtr("TOFLAG") = .gudt項目Data(intIndex).mintToTxtFlag

                            dtbTitle.Rows.Add(dtr)

                        End If


                End Select
            End With

        Next intIndex
    End Sub

    ''' <summary>
    ''' Copies the sorted rows into the numbered header slots: the row at index 0 fills slot 1,
    ''' index 1 fills slot 2, and so on up to index 9 and slot 10. The caller passes intmax as the
    ''' last row index; a larger value would make Rows(intIndex) throw. Rows at index 10 or above
    ''' match no Case and are not printed. Slots with no row keep whatever state the layout gives
    ''' them.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim dtr As DataRow

        ' Inclusive bounds: intmax = 2 visits rows 0, 1 and 2, and intmax = -1 runs no pass.
        For intIndex As Integer = 0 To intmax
            ' Rows are read by position, so the POSY order produced by the caller decides which
            ' condition lands in which slot.
            dtr = dtbTitle.Rows(intIndex)

            Select Case intIndex

                Case 0
                    ' CInt reads the Int32 flag. Only the value 1 shows the separator and the end
                    ' label; 0 or any other value leaves them as the layout set them.
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        ' The end text is assigned only together with the visible flag. A row with
                        ' TOFLAG 0 never writes to lbl1To, so any text the layout gives it stays
                        ' in place.
                        lbl1To.Text = dtr("TO")

                    End If

                    ' Caption and start value are always shown for a row that exists. Example: a
                    ' row NAME = 部門, FROM = 100, TO = 200, TOFLAG = 1 at index 0 shows "部門 100 ～
                    ' 200" across lbl1, lbl1From, lbl1Kara and lbl1To, assuming the separator
                    ' label holds that mark.
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = dtr("NAME")
                    lbl1From.Text = dtr("FROM")

                ' Slots 2 to 10 repeat the slot-1 logic on their own labels. A change to how one
                ' slot is filled must be made in every Case to keep them alike.
                Case 1
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = dtr("TO")

                    End If

                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = dtr("NAME")
                    lbl2From.Text = dtr("FROM")


                Case 2
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = dtr("TO")

                    End If

                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = dtr("NAME")
                    lbl3From.Text = dtr("FROM")

                Case 3
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = dtr("TO")

                    End If

                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = dtr("NAME")
                    lbl4From.Text = dtr("FROM")

                Case 4
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = dtr("TO")

                    End If

                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = dtr("NAME")
                    lbl5From.Text = dtr("FROM")

                ' Slot 6 shows the row at index 5, for example the sixth-smallest POSY among the
                ' conditions in use.
                Case 5

                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = dtr("TO")

                    End If

                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = dtr("NAME")
                    lbl6From.Text = dtr("FROM")


                Case 6
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = dtr("TO")

                    End If

                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = dtr("NAME")
                    lbl7From.Text = dtr("FROM")
                Case 7

                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = dtr("TO")

                    End If

                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = dtr("NAME")
                    lbl8From.Text = dtr("FROM")

                Case 8
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = dtr("TO")

                    End If

                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = dtr("NAME")
                    lbl9From.Text = dtr("FROM")


                ' Slot 10 is the last one. A run with eleven or more conditions in use prints only
                ' the ten with the smallest POSY values.
                Case 9
                    If CInt(dtr("TOFLAG")) = 1 Then

                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = dtr("TO")

                    End If

                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = dtr("NAME")
                    lbl10From.Text = dtr("FROM")

            End Select
        Next
    End Sub

End Class
