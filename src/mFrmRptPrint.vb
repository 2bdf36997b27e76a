Option Strict Off
Option Explicit On

''' <summary>
''' 帳票出力：RptSK2415_Out を gdtbPrint で実行し、gintPrintType に従って出す。
''' 1 プレビュー（F1・Esc で閉じる）、2 gstrPrinterNm へ印刷、3 mstrCSV_Write_File_Name へＰＤＦ。
''' 実行のたびに印刷ＳＥＱ（gobjCommDB.mintPrintSEQ_999、1〜999 で循環）を進める。
''' </summary>
Public Class mFrmRptPrint

    ''' <summary>
    ''' Rebuilt by each subReport実行 call and disposed in FormClosed; it stays Nothing until the
    ''' timer tick has run.
    ''' </summary>
    Private mrpt As RptSK2415_Out
    ''' <summary>
    ''' One-shot timer: Shown starts it and the tick stops it before anything else, so the report
    ''' runs once per form.
    ''' </summary>
    Private WithEvents tmrStart As New Timer With {.Interval = 1}

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = gstrPGMID & " " & gHeaderTitle & " 印刷プレビュー"
        If gintPrintType = 1 Then
            ' 画面いっぱいに出す
            Me.StartPosition = FormStartPosition.Manual
            Me.Bounds = Screen.PrimaryScreen.WorkingArea
        Else
            ' 印刷・ＰＤＦは画面を出さずに処理して閉じる
            vwrReport.Visible = False
            Me.Opacity = 0
        End If
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' 実行はメッセージループが回り始めてから（Mono は Shown をハンドル作成前に出すことがある）
        tmrStart.Start()
    End Sub

    Private Sub tmrStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStart.Tick
        tmrStart.Stop()
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The report runs before the Select, so every print type works on a freshly laid-out
            ' document. Any exception from the run, the printing or the export shows a message box
            ' and closes the form, even for preview.
            Call subReport実行()

            ' For a gintPrintType other than 1, 2 or 3, the report still runs. The form then stays
            ' open with its viewer hidden and Opacity 0.
            Select Case gintPrintType
                Case 1
                    'プレビュー
                    vwrReport.Document = mrpt.Document
                    vwrReport.Focus()
                Case 2
                    '即印刷
                    mrpt.Document.Printer.PrinterName = gstrPrinterNm
                    ' Both False arguments skip the print dialog and the progress dialog, so the
                    ' pages go straight to gstrPrinterNm.
                    mrpt.Document.Print(False, False)
                    Me.Close()
                Case 3
                    'ＰＤＦ
                    Using pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                        pdf.Export(mrpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                    End Using
                    Me.Close()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, gstrPGMID, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>印刷ＳＥＱを進めてレポートを実行する。</summary>
    Private Sub subReport実行()
        With gobjCommDB
            ' Example: 998 becomes 999, while 999 becomes 1000 and then wraps to 1. A starting
            ' value of 0 also yields 1.
            .mintPrintSEQ_999 += 1
            If .mintPrintSEQ_999 > 999 Then
                .mintPrintSEQ_999 = 1
            End If
        End With

        mrpt = New RptSK2415_Out
        mrpt.Document.Name = gstrPGMID & " " & gHeaderTitle
        ' DataSource must be set before Run, because Run reads the rows from it.
        mrpt.DataSource = gdtbPrint
        mrpt.Run()
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 OrElse e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.Close()
        End If
    End Sub

    Private Sub mFrmRptPrint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        tmrStart.Dispose()
        ' mrpt is still Nothing if the form closes before the tick has run.
        If mrpt IsNot Nothing Then
            mrpt.Dispose()
            mrpt = Nothing
        End If
    End Sub

End Class
