' Stand-in for DataDynamics.ActiveReports (report engine): the page layout of ActiveReport.Run.
' Order per row: on the first row and on every change of a group value the page header (when a
' page starts) and the group header; then the detail; the group footer after a group's last row;
' the page footer at the bottom of every page. Each section: bind DataFields, Format, (page break
' when it does not fit), BeforePrint, draw what is visible into the page, AfterPrint.
Option Strict Off
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Friend Class ReportEngine

        Private mrpt As ActiveReport
        Private mPageHeader As PageHeader
        Private mPageFooter As PageFooter
        Private mDetail As Detail
        Private mGroupHeaders As New List(Of GroupHeader)
        Private mGroupFooters As New List(Of GroupFooter)     ' mGroupFooters(i) closes mGroupHeaders(i)

        Private mPage As Page
        Private msngY As Single                               ' 本文内の現在位置（インチ）
        Private mblnFresh As Boolean                          ' ページヘッダーのみ出力済み
        Private mAcc As New Dictionary(Of TextBox, Decimal)

        Public Sub New(ByVal rpt As ActiveReport)
            mrpt = rpt
            Dim lstGF As New List(Of GroupFooter)
            For Each sec As Section In rpt.Sections
                If TypeOf sec Is PageHeader Then mPageHeader = sec
                If TypeOf sec Is PageFooter Then mPageFooter = sec
                If TypeOf sec Is Detail Then mDetail = sec
                If TypeOf sec Is GroupHeader Then mGroupHeaders.Add(sec)
                If TypeOf sec Is GroupFooter Then lstGF.Add(sec)
            Next
            lstGF.Reverse()
            mGroupFooters = lstGF
        End Sub

        Public Sub Execute()
            Dim rows As List(Of DataRow) = mrpt.GetRows()
            Dim prevRow As DataRow = Nothing
            Dim prevKeys As Object() = Nothing

            If rows.Count = 0 Then
                StartPage(Nothing)
                FinishPage(Nothing)
                Return
            End If

            For Each row As DataRow In rows
                Dim keys(mGroupHeaders.Count - 1) As Object
                For g As Integer = 0 To mGroupHeaders.Count - 1
                    keys(g) = Lookup(row, mGroupHeaders(g).DataField)
                Next

                If prevRow Is Nothing Then
                    StartPage(row)
                    For g As Integer = 0 To mGroupHeaders.Count - 1
                        StartGroup(g, row)
                    Next
                Else
                    Dim intChanged As Integer = -1
                    For g As Integer = 0 To mGroupHeaders.Count - 1
                        If Not Object.Equals(keys(g), prevKeys(g)) Then
                            intChanged = g
                            Exit For
                        End If
                    Next
                    If intChanged >= 0 Then
                        For g As Integer = mGroupHeaders.Count - 1 To intChanged Step -1
                            EndGroup(g, prevRow)
                        Next
                        For g As Integer = intChanged To mGroupHeaders.Count - 1
                            StartGroup(g, row)
                        Next
                    End If
                End If

                If mDetail IsNot Nothing Then PrintSection(mDetail, row)
                ' Totals grow only after the row's detail is drawn, so a summary box inside the
                ' Detail shows the sum of the rows before it. In ActiveReports, a summary there
                ' already includes the current row.
                Accumulate(row)
                prevRow = row
                prevKeys = keys
            Next

            For g As Integer = mGroupHeaders.Count - 1 To 0 Step -1
                EndGroup(g, prevRow)
            Next
            FinishPage(prevRow)
        End Sub

        '--- ページ --------------------------------------------------------------------------
        Private ReadOnly Property BodyBottom As Single
            Get
                Dim h As Single = mrpt.msngPaperHeight - mrpt.msngMarginTop - mrpt.msngMarginBottom
                If mPageFooter IsNot Nothing AndAlso mPageFooter.Visible Then h -= mPageFooter.Height
                Return h
            End Get
        End Property

        Private Sub StartPage(ByVal row As DataRow)
            mPage = New Page(mrpt.msngPaperWidth, mrpt.msngPaperHeight)
            msngY = 0
            For Each kv In mAcc.ToList()
                If kv.Key.SummaryType = SummaryType.PageTotal Then mAcc(kv.Key) = 0
            Next
            If mPageHeader IsNot Nothing Then PrintSection(mPageHeader, row)
            mblnFresh = True
        End Sub

        Private Sub FinishPage(ByVal row As DataRow)
            If mPageFooter IsNot Nothing Then
                msngY = BodyBottom
                PrintSection(mPageFooter, row)
            End If
            mrpt.Document.Pages.Add(mPage)
        End Sub

        Private Sub BreakPage(ByVal row As DataRow)
            FinishPage(row)
            StartPage(row)
        End Sub

        '--- グループ ------------------------------------------------------------------------
        Private Sub StartGroup(ByVal g As Integer, ByVal row As DataRow)
            Dim gh As GroupHeader = mGroupHeaders(g)
            For Each sec As Section In mrpt.Sections
                For Each ctl As ARControl In sec.Controls
                    Dim txt As TextBox = TryCast(ctl, TextBox)
                    If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.SubTotal AndAlso
                       txt.SummaryRunning <> SummaryRunning.All AndAlso
                       (txt.SummaryGroup = "" OrElse String.Equals(txt.SummaryGroup, gh.Name, StringComparison.OrdinalIgnoreCase)) Then
                        mAcc(txt) = 0
                    End If
                Next
            Next
            If gh.NewPage = NewPage.Before AndAlso Not mblnFresh Then BreakPage(row)
            PrintSection(gh, row)
        End Sub

        Private Sub EndGroup(ByVal g As Integer, ByVal row As DataRow)
            If g < mGroupFooters.Count Then PrintSection(mGroupFooters(g), row)
        End Sub

        '--- セクション出力 ------------------------------------------------------------------
        Private Sub PrintSection(ByVal sec As Section, ByVal row As DataRow)
            Bind(sec, row)
            sec.OnFormat()
            If Not sec.Visible Then Return

            Dim blnBody As Boolean = Not (TypeOf sec Is PageHeader OrElse TypeOf sec Is PageFooter)
            If blnBody AndAlso Not mblnFresh AndAlso msngY + sec.Height > BodyBottom Then
                BreakPage(row)
                ' 続きのページにもグループヘッダー（列見出し）を出す
                If TypeOf sec Is Detail Then
                    For Each gh As GroupHeader In mGroupHeaders
                        Bind(gh, row)
                        gh.OnFormat()
                        DrawSection(gh)
                    Next
                End If
            End If
            DrawSection(sec)
            If blnBody Then mblnFresh = False
        End Sub

        Private Sub DrawSection(ByVal sec As Section)
            If Not sec.Visible Then Return
            sec.OnBeforePrint()
            Dim x0 As Single = mrpt.msngMarginLeft
            Dim y0 As Single = mrpt.msngMarginTop + msngY

            If Not sec.BackColor.IsEmpty AndAlso sec.BackColor.A > 0 Then
                mPage.Items.Add(New DrawItem With {.Kind = DrawKind.Rect, .Name = sec.Name,
                    .X = x0, .Y = y0, .W = mrpt.msngPrintWidth, .H = sec.Height, .BackColor = sec.BackColor})
            End If
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                If TypeOf ctl Is Shape Then
                    Dim shp As Shape = ctl
                    mPage.Items.Add(New DrawItem With {.Kind = DrawKind.Rect, .Name = ctl.Name,
                        .X = x0 + ctl.Left, .Y = y0 + ctl.Top, .W = ctl.Width, .H = ctl.Height,
                        .BackColor = shp.BackColor, .LineColor = shp.LineColor, .LineWeight = shp.LineWeight})
                ElseIf TypeOf ctl Is Line Then
                    Dim lin As Line = ctl
                    mPage.Items.Add(New DrawItem With {.Kind = DrawKind.Line, .Name = ctl.Name,
                        .X = x0 + lin.X1, .Y = y0 + lin.Y1, .X2 = x0 + lin.X2, .Y2 = y0 + lin.Y2,
                        .LineColor = lin.LineColor, .LineWeight = lin.LineWeight})
                Else
                    Dim tc As TextControl = ctl
                    If (Not tc.BackColor.IsEmpty AndAlso tc.BackColor.A > 0) OrElse tc.Border Then
                        mPage.Items.Add(New DrawItem With {.Kind = DrawKind.Rect, .Name = ctl.Name,
                            .X = x0 + ctl.Left, .Y = y0 + ctl.Top, .W = ctl.Width, .H = ctl.Height,
                            .BackColor = tc.BackColor, .LineColor = If(tc.Border, Color.Black, Color.Empty)})
                    End If
                    mPage.Items.Add(New DrawItem With {.Kind = DrawKind.Text, .Name = ctl.Name, .Text = tc.Text,
                        .X = x0 + ctl.Left, .Y = y0 + ctl.Top, .W = ctl.Width, .H = ctl.Height,
                        .FontName = tc.Font.Name, .FontSize = tc.Font.SizeInPoints, .Bold = tc.Font.Bold,
                        .ForeColor = tc.ForeColor, .Alignment = tc.Alignment})
                End If
            Next
            msngY += sec.Height
            sec.OnAfterPrint()
        End Sub

        '--- データ連結と集計 ----------------------------------------------------------------
        Private Sub Bind(ByVal sec As Section, ByVal row As DataRow)
            For Each ctl As ARControl In sec.Controls
                Dim txt As TextBox = TryCast(ctl, TextBox)
                If txt IsNot Nothing AndAlso txt.SummaryType <> SummaryType.None Then
                    Dim dec As Decimal = 0
                    mAcc.TryGetValue(txt, dec)
                    txt.Value = dec
                    txt.Text = FormatValue(txt.Value, txt.OutputFormat)
                ElseIf ctl.DataField <> "" AndAlso TypeOf ctl Is TextControl Then
                    Dim v As Object = Lookup(row, ctl.DataField)
                    If txt IsNot Nothing Then
                        txt.Value = v
                        txt.Text = FormatValue(v, txt.OutputFormat)
                    Else
                        CType(ctl, TextControl).Text = FormatValue(v, "")
                    End If
                End If
            Next
        End Sub

        Private Sub Accumulate(ByVal row As DataRow)
            For Each sec As Section In mrpt.Sections
                For Each ctl As ARControl In sec.Controls
                    Dim txt As TextBox = TryCast(ctl, TextBox)
                    If txt Is Nothing OrElse txt.DataField = "" Then Continue For
                    Select Case txt.SummaryType
                        Case SummaryType.SubTotal, SummaryType.GrandTotal, SummaryType.PageTotal
                            Dim dec As Decimal = 0
                            mAcc.TryGetValue(txt, dec)
                            Dim v As Object = Lookup(row, txt.DataField)
                            If txt.SummaryFunc = SummaryFunc.Count Then
                                If v IsNot Nothing Then dec += 1
                            ElseIf v IsNot Nothing AndAlso IsNumeric(v) Then
                                dec += CDec(v)
                            End If
                            mAcc(txt) = dec
                    End Select
                Next
            Next
        End Sub

        ''' <summary>The row's column of that name, else the report field, else Nothing.</summary>
        Private Function Lookup(ByVal row As DataRow, ByVal strField As String) As Object
            If strField = "" Then Return Nothing
            If row IsNot Nothing AndAlso row.Table.Columns.Contains(strField) Then
                Dim v As Object = row(strField)
                Return If(IsDBNull(v), Nothing, v)
            End If
            Dim fld As Field = mrpt.Fields.Find(strField)
            If fld IsNot Nothing Then Return fld.Value
            Return Nothing
        End Function

        Private Shared Function FormatValue(ByVal v As Object, ByVal strFormat As String) As String
            If v Is Nothing Then Return ""
            If strFormat <> "" AndAlso IsNumeric(v) Then Return Microsoft.VisualBasic.Format(CDec(v), strFormat)
            Return v.ToString()
        End Function
    End Class

End Namespace
