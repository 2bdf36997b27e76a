' Stand-in for DataDynamics.ActiveReports.Document and DataDynamics.ActiveReports.Export.Pdf
' (the report engine's page store, printing and PDF export). A page is the list of what its
' sections drew (text, boxes, lines; positions in inches). It is painted with System.Drawing for
' the viewer and written with PDFsharp 6 (XGraphics) for the PDF export; text goes through a font
' resolver on Debian's IPA Gothic so Japanese shows. Print is the printer's stand-in: no printer
' can be had here, so it writes the same PDF into PRINT\<printer name>_<time>.pdf beside the exe.
Option Strict Off
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Document

    Public Enum DrawKind
        Text = 0
        Rect = 1
        Line = 2
    End Enum

    ''' <summary>One drawn element of a page: which control drew what, where (inches).</summary>
    Public Class DrawItem
        Public Property Kind As DrawKind
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property X As Single
        Public Property Y As Single
        Public Property W As Single
        Public Property H As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property FontName As String = "IPAGothic"
        Public Property FontSize As Single = 9.0!
        Public Property Bold As Boolean
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        Public Property LineColor As Color = Color.Empty
        Public Property LineWeight As Single = 1.0!
        Public Property Alignment As TextAlignment = TextAlignment.Left
    End Class

    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Public ReadOnly Property Items As New List(Of DrawItem)

        Public Sub New(ByVal sngWidth As Single, ByVal sngHeight As Single)
            Width = sngWidth
            Height = sngHeight
        End Sub

        ''' <summary>Paints the page with System.Drawing at the given dots per inch.</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal sngDpi As Single)
            g.FillRectangle(Brushes.White, 0, 0, Width * sngDpi, Height * sngDpi)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each it As DrawItem In Items
                Select Case it.Kind
                    Case DrawKind.Rect
                        Dim rc As New RectangleF(it.X * sngDpi, it.Y * sngDpi, it.W * sngDpi, it.H * sngDpi)
                        If Not it.BackColor.IsEmpty AndAlso it.BackColor.A > 0 Then
                            Using br As New SolidBrush(it.BackColor)
                                g.FillRectangle(br, rc)
                            End Using
                        End If
                        If Not it.LineColor.IsEmpty Then
                            Using pn As New Pen(it.LineColor, Math.Max(1.0!, it.LineWeight * sngDpi / 96.0!))
                                g.DrawRectangle(pn, rc.X, rc.Y, rc.Width, rc.Height)
                            End Using
                        End If
                    Case DrawKind.Line
                        Using pn As New Pen(it.LineColor, Math.Max(1.0!, it.LineWeight * sngDpi / 96.0!))
                            g.DrawLine(pn, it.X * sngDpi, it.Y * sngDpi, it.X2 * sngDpi, it.Y2 * sngDpi)
                        End Using
                    Case DrawKind.Text
                        If it.Text = "" Then Continue For
                        Dim rc As New RectangleF(it.X * sngDpi, it.Y * sngDpi, it.W * sngDpi, it.H * sngDpi)
                        Using fnt As New Font(it.FontName, it.FontSize * sngDpi / 72.0!,
                                              If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                              br As New SolidBrush(it.ForeColor),
                              sf As New StringFormat(StringFormatFlags.NoWrap)
                            sf.Alignment = If(it.Alignment = TextAlignment.Right, StringAlignment.Far,
                                           If(it.Alignment = TextAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                            sf.LineAlignment = StringAlignment.Center
                            g.DrawString(it.Text, fnt, br, rc, sf)
                        End Using
                End Select
            Next
        End Sub

        ''' <summary>Writes the page with PDFsharp's XGraphics (points = inches × 72).</summary>
        Friend Sub DrawPdf(ByVal gfx As XGraphics)
            For Each it As DrawItem In Items
                Select Case it.Kind
                    Case DrawKind.Rect
                        Dim rc As New XRect(it.X * 72, it.Y * 72, it.W * 72, it.H * 72)
                        Dim br As XBrush = Nothing
                        Dim pn As XPen = Nothing
                        If Not it.BackColor.IsEmpty AndAlso it.BackColor.A > 0 Then br = New XSolidBrush(XColor.FromArgb(it.BackColor.ToArgb))
                        If Not it.LineColor.IsEmpty Then pn = New XPen(XColor.FromArgb(it.LineColor.ToArgb), it.LineWeight * 0.75)
                        If br IsNot Nothing AndAlso pn IsNot Nothing Then
                            gfx.DrawRectangle(pn, br, rc)
                        ElseIf br IsNot Nothing Then
                            gfx.DrawRectangle(br, rc)
                        ElseIf pn IsNot Nothing Then
                            gfx.DrawRectangle(pn, rc)
                        End If
                    Case DrawKind.Line
                        gfx.DrawLine(New XPen(XColor.FromArgb(it.LineColor.ToArgb), it.LineWeight * 0.75),
                                     it.X * 72, it.Y * 72, it.X2 * 72, it.Y2 * 72)
                    Case DrawKind.Text
                        If it.Text = "" Then Continue For
                        ' The resolver maps every family to IPA Gothic, so this stub's PDF ignores
                        ' FontName and never asks for italic. ActiveReports' PDF export draws with
                        ' the control's own font.
                        Dim fnt As New XFont(it.FontName, it.FontSize, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular),
                                             New XPdfFontOptions(PdfFontEncoding.Unicode))
                        Dim sf As New XStringFormat
                        sf.Alignment = If(it.Alignment = TextAlignment.Right, XStringAlignment.Far,
                                       If(it.Alignment = TextAlignment.Center, XStringAlignment.Center, XStringAlignment.Near))
                        sf.LineAlignment = XLineAlignment.Center
                        gfx.DrawString(it.Text, fnt, New XSolidBrush(XColor.FromArgb(it.ForeColor.ToArgb)),
                                       New XRect(it.X * 72, it.Y * 72, it.W * 72, it.H * 72), sf)
                End Select
            Next
        End Sub
    End Class

    Public Class PagesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Page)
    End Class

    Public Class Printer
        Public Property PrinterName As String = ""
    End Class

    Public Class Document
        Public ReadOnly Property Pages As New PagesCollection
        Public ReadOnly Property Printer As New Printer
        Public Property Name As String = ""

        ''' <summary>
        ''' Printer stand-in: writes the pages as PDF into PRINT\ beside the exe, named after the
        ''' printer and the time. Returns True when written.
        ''' </summary>
        Public Function Print(ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean) As Boolean
            ' Unlike ActiveReports' Print, which sends the pages to a printer and can show a print
            ' dialog and a progress dialog, this stub ignores showPrintDialog and
            ' showPrintProgressDialog and shows no dialog. It returns True unless creating the
            ' folder or writing the file throws.
            Dim strDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRINT")
            Directory.CreateDirectory(strDir)
            ' In ActiveReports, PrinterName picks the printer the pages go to. In this stub it
            ' only names the output file, and an empty name gives DefaultPrinter.
            Dim strName As String = If(Printer.PrinterName = "", "DefaultPrinter", Printer.PrinterName)
            For Each ch As Char In Path.GetInvalidFileNameChars()
                strName = strName.Replace(ch, "_"c)
            Next
            strName = strName.Replace("\"c, "_"c)
            WritePdf(Path.Combine(strDir, strName & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".pdf"))
            Return True
        End Function

        Friend Sub WritePdf(ByVal strFile As String)
            IpaFontResolver.Register()
            Using pdf As New PdfDocument
                pdf.Info.Title = Name
                For Each pg As Page In Pages
                    Dim pp As PdfPage = pdf.AddPage()
                    pp.Width = XUnit.FromInch(pg.Width)
                    pp.Height = XUnit.FromInch(pg.Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(pp)
                        pg.DrawPdf(gfx)
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

    ''' <summary>Every family resolves to IPA Gothic (bold simulated), so Japanese text shows.</summary>
    Friend Class IpaFontResolver
        Implements IFontResolver

        Private Shared ReadOnly mstrPaths As String() = {
            "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf",
            "/usr/share/fonts/truetype/fonts-japanese-gothic.ttf"}
        Private Shared mbytFont As Byte()
        Private Shared ReadOnly mobjLock As New Object

        Friend Shared Sub Register()
            SyncLock mobjLock
                If Not TypeOf GlobalFontSettings.FontResolver Is IpaFontResolver Then
                    GlobalFontSettings.FontResolver = New IpaFontResolver
                End If
            End SyncLock
        End Sub

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", isBold, isItalic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            If mbytFont Is Nothing Then
                For Each strPath As String In mstrPaths
                    If File.Exists(strPath) Then
                        mbytFont = File.ReadAllBytes(strPath)
                        Exit For
                    End If
                Next
                If mbytFont Is Nothing Then Throw New FileNotFoundException("IPA Gothic font not found", mstrPaths(0))
            End If
            Return mbytFont
        End Function
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Writes a run report's pages to a PDF file.</summary>
    Public Class PdfExport
        Implements IDisposable

        Public Sub Export(ByVal document As DataDynamics.ActiveReports.Document.Document, ByVal filePath As String)
            document.WritePdf(filePath)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
