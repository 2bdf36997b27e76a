' Stand-in for DataDynamics.ActiveReports (the ActiveReports report engine: ActiveReport, sections,
' Label/TextBox/Shape/Line, Fields, summaries). No vendor engine can be had here. The layout is a
' plain XML (.rpx) of sections and controls embedded in the report's assembly; Run lays the pages
' out (page header, group header, detail rows, group footer, page footer) and keeps them in
' Document.Pages, from where the viewer shows them, PdfExport writes them (PDFsharp) and
' Document.Print stands in for the printer. Lengths are inches, as in the original engine.
' Only the members the program calls are here.
Option Strict Off
Imports System.IO
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    Public Enum SummaryType
        None = 0
        GrandTotal = 1
        PageTotal = 2
        SubTotal = 3
    End Enum

    Public Enum SummaryFunc
        Sum = 0
        Count = 1
    End Enum

    Public Enum TextAlignment
        Left = 0
        Right = 1
        Center = 2
    End Enum

    Public Enum NewPage
        None = 0
        Before = 1
    End Enum

    '==========================================================================================
    ' フィールド（DataInitialize で追加し、DataField で参照される）
    '==========================================================================================
    Public Class Field
        Public Property Name As String = ""
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Implements IEnumerable

        Private mlst As New List(Of Field)

        Public Function Add(ByVal name As String) As Field
            Dim fld As Field = Find(name)
            If fld Is Nothing Then
                fld = New Field With {.Name = name}
                mlst.Add(fld)
            End If
            Return fld
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Dim fld As Field = Find(name)
                If fld Is Nothing Then Throw New ArgumentException("Field not found: " & name)
                Return fld
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mlst.Count
            End Get
        End Property

        Friend Function Find(ByVal name As String) As Field
            For Each fld As Field In mlst
                If String.Equals(fld.Name, name, StringComparison.OrdinalIgnoreCase) Then Return fld
            Next
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mlst.GetEnumerator()
        End Function
    End Class

    '==========================================================================================
    ' レポート本体
    '==========================================================================================
    Public Class ActiveReport
        Implements IDisposable

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New DataDynamics.ActiveReports.Document.Document
        ''' <summary>DataTable (or DataView) whose rows the Detail section prints.</summary>
        Public Property DataSource As Object

        ' 用紙（インチ）：A4 横が既定、レイアウトの PageSettings で上書き
        Friend msngPaperWidth As Single = 11.69!
        Friend msngPaperHeight As Single = 8.27!
        Friend msngMarginLeft As Single = 0.4!
        Friend msngMarginRight As Single = 0.4!
        Friend msngMarginTop As Single = 0.4!
        Friend msngMarginBottom As Single = 0.4!
        Friend msngPrintWidth As Single = 10.89!

        Public Event DataInitialize As EventHandler

        ''' <summary>
        ''' Reads the layout resource from the assembly of the given type and creates the sections
        ''' and controls in the order the file lists them.
        ''' </summary>
        Public Sub LoadLayout(ByVal type As Type, ByVal resourceName As String)
            Using stm As Stream = type.Assembly.GetManifestResourceStream(resourceName)
                If stm Is Nothing Then
                    Throw New ArgumentException("Layout resource not found: " & resourceName)
                End If
                LoadLayout(stm)
            End Using
        End Sub

        Public Sub LoadLayout(ByVal stream As Stream)
            Dim doc As New XmlDocument
            doc.Load(stream)
            Dim root As XmlElement = doc.DocumentElement

            Dim ps As XmlElement = TryCast(root.SelectSingleNode("PageSettings"), XmlElement)
            If ps IsNot Nothing Then
                msngPaperWidth = LayoutReader.Sng(ps, "PaperWidth", msngPaperWidth)
                msngPaperHeight = LayoutReader.Sng(ps, "PaperHeight", msngPaperHeight)
                msngMarginLeft = LayoutReader.Sng(ps, "LeftMargin", msngMarginLeft)
                msngMarginRight = LayoutReader.Sng(ps, "RightMargin", msngMarginRight)
                msngMarginTop = LayoutReader.Sng(ps, "TopMargin", msngMarginTop)
                msngMarginBottom = LayoutReader.Sng(ps, "BottomMargin", msngMarginBottom)
            End If
            msngPrintWidth = LayoutReader.Sng(root, "PrintWidth", msngPaperWidth - msngMarginLeft - msngMarginRight)

            Sections.Clear()
            For Each xs As XmlElement In root.SelectNodes("Sections/Section")
                Sections.Add(LayoutReader.ReadSection(xs))
            Next
        End Sub

        Public Sub Run()
            Run(False)
        End Sub

        ''' <summary>Lays out every page of the report into Document.Pages.</summary>
        Public Sub Run(ByVal syncDocument As Boolean)
            Document.Pages.Clear()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Call New ReportEngine(Me).Execute()
        End Sub

        ''' <summary>The rows of DataSource in their order (DataTable, DataView or Nothing).</summary>
        Friend Function GetRows() As List(Of DataRow)
            Dim lst As New List(Of DataRow)
            ' Only a DataTable (with deleted rows skipped) or a DataView (in view order) yields
            ' rows here. Any other source, a DataSet included, gives none and prints no detail,
            ' whereas ActiveReports also binds DataSets, data readers and object lists.
            If TypeOf DataSource Is DataTable Then
                For Each dr As DataRow In CType(DataSource, DataTable).Rows
                    If dr.RowState <> DataRowState.Deleted Then lst.Add(dr)
                Next
            ElseIf TypeOf DataSource Is DataView Then
                For Each drv As DataRowView In CType(DataSource, DataView)
                    lst.Add(drv.Row)
                Next
            End If
            Return lst
        End Function

        ''' <summary>
        ''' Dispose is empty in this stub, so disposing the report frees nothing, unlike the real
        ''' ActiveReport, which releases its resources on Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    '==========================================================================================
    ' レイアウト読込
    '==========================================================================================
    Friend Module LayoutReader

        Function Str(ByVal x As XmlElement, ByVal name As String, ByVal def As String) As String
            Return If(x.HasAttribute(name), x.GetAttribute(name), def)
        End Function

        Function Sng(ByVal x As XmlElement, ByVal name As String, ByVal def As Single) As Single
            If Not x.HasAttribute(name) Then Return def
            Return Single.Parse(x.GetAttribute(name), Globalization.CultureInfo.InvariantCulture)
        End Function

        Function Bln(ByVal x As XmlElement, ByVal name As String, ByVal def As Boolean) As Boolean
            If Not x.HasAttribute(name) Then Return def
            Return Boolean.Parse(x.GetAttribute(name))
        End Function

        Function Col(ByVal x As XmlElement, ByVal name As String, ByVal def As Color) As Color
            If Not x.HasAttribute(name) Then Return def
            Return ColorTranslator.FromHtml(x.GetAttribute(name))
        End Function

        Function Enm(Of T As Structure)(ByVal x As XmlElement, ByVal name As String, ByVal def As T) As T
            If Not x.HasAttribute(name) Then Return def
            Return CType([Enum].Parse(GetType(T), x.GetAttribute(name), True), T)
        End Function

        Function ReadSection(ByVal xs As XmlElement) As Section
            Dim sec As Section
            Select Case xs.GetAttribute("Type")
                Case "PageHeader" : sec = New PageHeader
                Case "PageFooter" : sec = New PageFooter
                Case "GroupHeader"
                    Dim gh As New GroupHeader
                    gh.DataField = Str(xs, "DataField", "")
                    gh.NewPage = Enm(xs, "NewPage", NewPage.None)
                    sec = gh
                Case "GroupFooter" : sec = New GroupFooter
                Case "Detail" : sec = New Detail
                Case Else
                    Throw New NotSupportedException("Section type: " & xs.GetAttribute("Type"))
            End Select
            sec.Name = Str(xs, "Name", xs.GetAttribute("Type"))
            sec.Height = Sng(xs, "Height", 0.25!)
            sec.Visible = Bln(xs, "Visible", True)
            sec.BackColor = Col(xs, "BackColor", Color.Empty)
            For Each xc As XmlElement In xs.SelectNodes("Control")
                sec.Controls.Add(ReadControl(xc))
            Next
            Return sec
        End Function

        Function ReadControl(ByVal xc As XmlElement) As ARControl
            Dim ctl As ARControl
            Select Case xc.GetAttribute("Type")
                Case "Label" : ctl = New Label
                Case "TextBox"
                    Dim txt As New TextBox
                    txt.OutputFormat = Str(xc, "OutputFormat", "")
                    txt.SummaryType = Enm(xc, "SummaryType", SummaryType.None)
                    txt.SummaryFunc = Enm(xc, "SummaryFunc", SummaryFunc.Sum)
                    txt.SummaryRunning = Enm(xc, "SummaryRunning", SummaryRunning.None)
                    txt.SummaryGroup = Str(xc, "SummaryGroup", "")
                    ctl = txt
                Case "Shape"
                    Dim shp As New Shape
                    shp.LineColor = Col(xc, "LineColor", Color.Black)
                    shp.BackColor = Col(xc, "BackColor", Color.Empty)
                    shp.LineWeight = Sng(xc, "LineWeight", 1.0!)
                    ctl = shp
                Case "Line"
                    Dim lin As New Line
                    lin.X1 = Sng(xc, "X1", 0) : lin.Y1 = Sng(xc, "Y1", 0)
                    lin.X2 = Sng(xc, "X2", 0) : lin.Y2 = Sng(xc, "Y2", 0)
                    lin.LineColor = Col(xc, "LineColor", Color.Black)
                    lin.LineWeight = Sng(xc, "LineWeight", 1.0!)
                    ctl = lin
                Case Else
                    Throw New NotSupportedException("Control type: " & xc.GetAttribute("Type"))
            End Select
            ctl.Name = Str(xc, "Name", "")
            ctl.Left = Sng(xc, "Left", 0) : ctl.Top = Sng(xc, "Top", 0)
            ctl.Width = Sng(xc, "Width", 0) : ctl.Height = Sng(xc, "Height", 0)
            ctl.Visible = Bln(xc, "Visible", True)
            ctl.DataField = Str(xc, "DataField", "")
            If TypeOf ctl Is TextControl Then
                With CType(ctl, TextControl)
                    .Text = Str(xc, "Text", "")
                    .Font = New Font(Str(xc, "FontName", "IPAGothic"), Sng(xc, "FontSize", 9.0!),
                                     If(Bln(xc, "FontBold", False), FontStyle.Bold, FontStyle.Regular))
                    .Alignment = Enm(xc, "Alignment", TextAlignment.Left)
                    .ForeColor = Col(xc, "ForeColor", Color.Black)
                    .BackColor = Col(xc, "BackColor", Color.Empty)
                    .Border = Bln(xc, "Border", False)
                End With
            End If
            Return ctl
        End Function
    End Module

End Namespace
