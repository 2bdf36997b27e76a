' Stand-in for DataDynamics.ActiveReports.Viewer (the report engine's preview control): shows the
' pages of a run report's Document one at a time, painted with System.Drawing, with buttons for
' first / previous / next / last page and zoom; PageUp / PageDown / Home / End page too.
Option Strict Off
Imports SWF = System.Windows.Forms

Namespace DataDynamics.ActiveReports.Viewer

    Public Class Viewer
        Inherits SWF.UserControl

        Private mDocument As DataDynamics.ActiveReports.Document.Document
        Private mintPage As Integer
        Private msngZoom As Single = 1.0!

        Private WithEvents tsBar As New SWF.ToolStrip
        Private WithEvents btnFirst As New SWF.ToolStripButton("|<")
        Private WithEvents btnPrev As New SWF.ToolStripButton("< 前頁")
        Private WithEvents btnNext As New SWF.ToolStripButton("次頁 >")
        Private WithEvents btnLast As New SWF.ToolStripButton(">|")
        Private lblPage As New SWF.ToolStripLabel("0 / 0")
        Private WithEvents btnZoomOut As New SWF.ToolStripButton("縮小")
        Private WithEvents btnZoomIn As New SWF.ToolStripButton("拡大")
        Private pnlScroll As New SWF.Panel
        Private picPage As New SWF.PictureBox

        Public Sub New()
            pnlScroll.Dock = SWF.DockStyle.Fill
            pnlScroll.AutoScroll = True
            pnlScroll.BackColor = Color.DimGray
            picPage.Location = New Point(8, 8)
            picPage.SizeMode = SWF.PictureBoxSizeMode.AutoSize
            pnlScroll.Controls.Add(picPage)
            tsBar.Dock = SWF.DockStyle.Top
            ' The toolbar offers only paging and zoom. The ActiveReports viewer's own toolbar also
            ' offers printing, which this stub does not.
            tsBar.Items.AddRange(New SWF.ToolStripItem() {btnFirst, btnPrev, lblPage, btnNext, btnLast,
                                                         New SWF.ToolStripSeparator, btnZoomOut, btnZoomIn})
            Controls.Add(pnlScroll)
            Controls.Add(tsBar)
        End Sub

        Public Property Document As DataDynamics.ActiveReports.Document.Document
            Get
                Return mDocument
            End Get
            Set(ByVal value As DataDynamics.ActiveReports.Document.Document)
                mDocument = value
                mintPage = 0
                ShowPage()
            End Set
        End Property

        Private ReadOnly Property PageCount As Integer
            Get
                Return If(mDocument Is Nothing, 0, mDocument.Pages.Count)
            End Get
        End Property

        Private Sub GoPage(ByVal intPage As Integer)
            If PageCount = 0 Then Return
            mintPage = Math.Max(0, Math.Min(PageCount - 1, intPage))
            ShowPage()
        End Sub

        Private Sub ShowPage()
            Dim imgOld As Image = picPage.Image
            picPage.Image = Nothing
            If imgOld IsNot Nothing Then imgOld.Dispose()
            If PageCount = 0 Then
                lblPage.Text = "0 / 0"
                Return
            End If
            Dim pg As DataDynamics.ActiveReports.Document.Page = mDocument.Pages(mintPage)
            Dim sngDpi As Single = 96.0! * msngZoom
            Dim bmp As New Bitmap(CInt(pg.Width * sngDpi), CInt(pg.Height * sngDpi))
            Using g As Graphics = Graphics.FromImage(bmp)
                pg.Draw(g, sngDpi)
            End Using
            picPage.Image = bmp
            lblPage.Text = (mintPage + 1).ToString & " / " & PageCount.ToString
            btnFirst.Enabled = mintPage > 0
            btnPrev.Enabled = mintPage > 0
            btnNext.Enabled = mintPage < PageCount - 1
            btnLast.Enabled = mintPage < PageCount - 1
        End Sub

        Private Sub btnFirst_Click(sender As Object, e As EventArgs) Handles btnFirst.Click
            GoPage(0)
        End Sub

        Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
            GoPage(mintPage - 1)
        End Sub

        Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
            GoPage(mintPage + 1)
        End Sub

        Private Sub btnLast_Click(sender As Object, e As EventArgs) Handles btnLast.Click
            GoPage(PageCount - 1)
        End Sub

        Private Sub btnZoomOut_Click(sender As Object, e As EventArgs) Handles btnZoomOut.Click
            msngZoom = Math.Max(0.5!, msngZoom - 0.25!)
            ShowPage()
        End Sub

        Private Sub btnZoomIn_Click(sender As Object, e As EventArgs) Handles btnZoomIn.Click
            msngZoom = Math.Min(3.0!, msngZoom + 0.25!)
            ShowPage()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As SWF.Message, ByVal keyData As SWF.Keys) As Boolean
            Select Case keyData
                Case SWF.Keys.PageDown : GoPage(mintPage + 1) : Return True
                Case SWF.Keys.PageUp : GoPage(mintPage - 1) : Return True
                Case SWF.Keys.Home : GoPage(0) : Return True
                Case SWF.Keys.End : GoPage(PageCount - 1) : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace
