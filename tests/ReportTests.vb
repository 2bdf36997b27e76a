Option Strict Off
Option Explicit On
Imports DataDynamics.ActiveReports.Document

' The report job: gdtbPrint filled as Frm店舗別在庫.Fnc印刷データ取得実行 does, run through
' mFrmRptPrint (PDF) and RptSK2415_Out; the last page hides the unused slots, totals per page.
Public Class ReportTests

    <Fact>
    Public Sub EightPairsThreeStoresGiveTwoPagesWithLastPageTrimmed()
        ' 8 pairs → page 1 slots 1–6, page 2 slots 1–2 (pair p of store s: URI p*10+s, ZAI p*100+s)
        If gdtbPrint.Columns.Count = 0 Then
            gdtbPrint.Columns.Add("PAGETYPE", GetType(Integer))
            gdtbPrint.Columns.Add("TENPO_CD", GetType(String))
            gdtbPrint.Columns.Add("TENPO_NM", GetType(String))
            For k As Integer = 1 To 6
                For Each s As String In {"COLO_NM", "SSIZE_NM"}
                    ' The defaults leave slots 3–6 of page-2 rows as empty names and zero amounts,
                    ' since the loop at 35 fills only slots 1–2 there.
                    gdtbPrint.Columns.Add(s & k, GetType(String)).DefaultValue = ""
                Next
                For Each s As String In {"URI", "SI", "ZAI"}
                    gdtbPrint.Columns.Add(s & k, GetType(Decimal)).DefaultValue = 0D
                Next
            Next
        End If
        ' Clearing the rows keeps the column layout but drops rows left by earlier runs.
        gdtbPrint.Clear()
        gintPageCnt = 2
        gintColumnCntLastPage = 2
        For pg As Integer = 1 To 2
            For s As Integer = 1 To 3
                Dim dr As DataRow = gdtbPrint.NewRow
                dr("PAGETYPE") = pg
                dr("TENPO_CD") = s.ToString
                dr("TENPO_NM") = "店舗" & s
                For k As Integer = 1 To If(pg = 1, 6, 2)
                    ' The pair number continues across pages: pg 2, k 2 gives p 8, so store 3 gets
                    ' URI 83 and ZAI 803.
                    Dim p As Integer = (pg - 1) * 6 + k
                    dr("COLO_NM" & k) = "色" & p
                    dr("SSIZE_NM" & k) = "S" & p
                    dr("URI" & k) = p * 10 + s
                    dr("SI" & k) = 1
                    dr("ZAI" & k) = p * 100 + s
                Next
                gdtbPrint.Rows.Add(dr)
            Next
        Next

        gintIni処理店舗 = 99999
        gintIniTotalPage = 0
        With gFrmプリント範囲
            ' Range items left by other tests are cleared; only item 1 (store, 1 to 3) is then
            ' set.
            Array.Clear(.gudt項目Data, 0, .gudt項目Data.Length)
            .gudt項目Data(1).mintFlag = 1
            .gudt項目Data(1).mstrName = "*店舗"
            .gudt項目Data(1).mintToTxtFlag = 1
            .txt店舗From.Text = "1"
            .txt店舗To.Text = "3"
        End With

        ' PDF through the print form (gintPrintType 3); the print SEQ goes up.
        Dim strPdf As String = IO.Path.Combine(IO.Path.GetTempPath(), "SK2415_ReportTest.pdf")
        ' Deleting first makes the page count below read this run's PDF; File.Delete does not
        ' throw when the file is absent.
        IO.File.Delete(strPdf)
        gobjCommDB.mstrCSV_Write_File_Name = strPdf
        gobjCommDB.mintPrintSEQ_999 = 999
        gintPrintType = 3
        Using frm As New mFrmRptPrint
            frm.ShowDialog()
        End Using
        ' Starting at 999, the counter is expected to wrap to 1.
        Assert.Equal(1, gobjCommDB.mintPrintSEQ_999)
        Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(strPdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(2, pdf.PageCount)
        End Using

        ' The pages themselves: what each control drew.
        Dim rpt As New RptSK2415_Out
        rpt.DataSource = gdtbPrint
        rpt.Run()
        Assert.Equal(2, rpt.Document.Pages.Count)
        ' Page indexes are zero-based; the lambda yields the text of every item drawn by the named
        ' control.
        Dim drawn = Function(pg As Integer, name As String) rpt.Document.Pages(pg).Items.
            Where(Function(it) it.Name = name AndAlso it.Kind = DrawKind.Text).Select(Function(it) it.Text).ToList()

        ' The name was set as "*店舗", but the label is expected without the asterisk.
        Assert.Equal("店舗", drawn(0, "lbl1").Single)
        Assert.Equal("3", drawn(0, "lbl1To").Single)
        Assert.Equal({"11", "12", "13"}, drawn(0, "txtURI1").ToArray)
        Assert.Equal("36", drawn(0, "txtURI_SUM1").Single)           ' 11+12+13
        ' Totals are drawn with thousands separators.
        Assert.Equal("1,806", drawn(0, "txtZAI_SUM6").Single)         ' 601+602+603
        Assert.Equal("色6", drawn(0, "txtCOLO_NM6").Single)
        Assert.Equal("2,406", drawn(1, "txtZAI_SUM2").Single)         ' pair 8: 801+802+803
        Assert.Equal("色8", drawn(1, "txtCOLO_NM2").Single)
        ' With gintColumnCntLastPage = 2, slots 3–6 on page 2 draw nothing: values, sums, names
        ' and labels alike.
        For Each strName As String In {"txtURI3", "txtSI4", "txtZAI6", "txtURI_SUM3", "txtZAI_SUM6", "txtCOLO_NM3", "lblZAI6"}
            Assert.Empty(drawn(1, strName))
        Next
    End Sub

End Class
