''' <summary>
''' Shows stock for one product across stores as a matrix, and sends it to preview, direct print,
''' PDF or CSV. Each grid row is a store, with a TTL row first, and each group of three columns
''' holds sales, purchases and stock for one color/size pair. Shown copies the selection from
''' gFrmプリント範囲. Sub明細_main then builds gdtb店TENPO (the rows), gdtb店COLOR (the pairs) and gdtb店明細
''' (the values) from gdtb店別, totals row 0, lays out the grid template and fills the grid. The three
''' tables share one numbering: a store's NO is its row index in gdtb店明細 and in the grid, and pair n
''' is row n-1 of gdtb店COLOR and columns U_nn, S_nn and Z_nn. The function keys rebuild gdtbPrint or
''' gobjCsvAry from these tables and hand them to mFrmRptPrint or to gobjCommDB's file writer.
''' </summary>
Public Class Frm店舗別在庫

    '------ メニュー
    Private Const F終了 As Integer = 1  'プログラムの終了
    ''' <summary>
    ''' Each constant's value is the key number that CntFP_cntFkey_Down receives (F1 = 1 up to F12 =
    ''' 12). F3 is registered but disabled in Shown and has no case in the handler.
    ''' </summary>
    Private Const F中止 As Integer = 3  'プログラムの中止
    Private Const F印刷 As Integer = 5  'プレビュー
    Private Const F即印刷 As Integer = 6
    Private Const FＰＤＦ As Integer = 7
    Private Const FＣＳＶ As Integer = 8
    ''' <summary>
    ''' F12 is registered as disabled and has no case in CntFP_cntFkey_Down.
    ''' </summary>
    Private Const F表示 As Integer = 12

    ''' <summary>
    ''' Holds one row per distinct (COLORNM, SIZENM) pair, in first-seen order. Row n-1 describes
    ''' column group n in gdtb店明細, in the grid, in the print rows and in the CSV lines.
    ''' </summary>
    Dim gdtb店COLOR As DataTable
    ''' <summary>
    ''' Holds one row per gdtb店TENPO row, in the same order, so a store's NO is its row index here
    ''' and row 0 is the TTL total row. Its columns are TITLE plus one U_nn/S_nn/Z_nn trio for each
    ''' group, added one group at a time.
    ''' </summary>
    Dim gdtb店明細 As DataTable


    ''' <summary>
    ''' Editor taken from template cell (1, 0) in subMrs明細_Init and assigned to every generated data
    ''' cell.
    ''' </summary>
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor     '編集用
    ''' <summary>
    ''' Working copy of the grid template. It is read from mrs明細, edited and assigned back, both in
    ''' subMrs明細_Init and in subCOLOR_Marge_Syori.
    ''' </summary>
    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template         'テンプレート
    Dim mintMaker As Integer
    Dim mstrHINBAN As String
    ''' <summary>
    ''' Counts the column groups created so far. During the build it is also the number of the
    ''' newest group, and subgdtb店明細_ADD and subgdtb店明細_UPDATE name the columns they write from it.
    ''' </summary>
    Dim mintYoko_CO As Integer = 0
    ''' <summary>
    ''' Grows with each new pair: by its color code for types 1 and 3, or by 1 for a nonblank color
    ''' name for types 2 and 4. subMrs明細_Init only tests it for zero, to hide the color header row
    ''' and skip the color merge.
    ''' </summary>
    Dim mintColor_Co As Integer = 0
    ''' <summary>
    ''' Grows the same way from the size code or size name. subMrs明細_Init only tests it for zero, to
    ''' hide the size header row.
    ''' </summary>
    Dim mintSize_Co As Integer = 0

#Region "Form関連のEvents"

    Private Sub Frm店舗別在庫_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shift press and release are paired: this calls mode 2, and KeyUp calls mode 1, the mode
        ' Shown uses for the normal panel.
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2) '共通Frmのキーイベントをコール
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 is 112, so subtracting 111 gives the key number: F1 -> 1, F5 -> 5, F12 ->
            ' 12, F24 -> 24. These are the numbers registered in Shown.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        ElseIf e.KeyCode = Keys.Home Then
        End If
    End Sub

    Private Sub Frm店舗別在庫_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1) '共通Frmのキーイベントをコール
        End If
        ' Every key-up is marked handled, not only Shift.
        e.Handled = True
    End Sub
    Private Sub Frm店舗別在庫_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim MKA(0) As GrapeCity.Win.ElTabelle.MKeyAction
        ' The grid is hidden here and made visible only at the end of Sub明細_main, once its layout
        ' and data exist. The wait cursor set here is reset at the end of Shown.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        '初期Disp
        mrs明細.Visible = False

        MKA(0) = GrapeCity.Win.ElTabelle.MKeyAction.NextCell
        mrs明細.Shortcuts.Add(Keys.Enter, MKA)


    End Sub
    ''' <summary>
    ''' Runs once the form is on screen. It expects gFrmプリント範囲 and its gFrm店舗選択 to still hold the
    ''' user's selection, because the captions, codes and store list are all read from them.
    ''' </summary>
    Private Sub Frm店舗別在庫_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim I As Integer

        ' gHeaderTitle is shared: it becomes the header text, the window caption, the base of the
        ' CSV and PDF file names and the CSV title line.
        gHeaderTitle = "品番店舗別在庫"

        Me.Text = gstrPGMID & " " & gHeaderTitle
        CntHP.mcntHP_Init()

        '項目名のセット＋画面Disp
        'ヘッダーセット
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Header slots 1 to 9 are copied from the print-range form's header so that both screens
        ' show the same items; slot 0 holds this screen's title.
        For I = 1 To 9
            CntHP.mcntHP_NAME(I) = gFrmプリント範囲.CntHP.mcntHP_NAME(I)
        Next

        CntHP.mcntHP_Disp()

        'Fkeyセット
        CntFP.mcntFP_Init()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        ' The label is "F" followed by the key number, e.g. "F1".
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black

        ' F3 is shown but disabled.
        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red

        ' F5 to F8 are enabled only when gblnPrint is True. The F5 button reads "表示" and opens the
        ' preview.
        CntFP.mcntFPintF_FUNC(F印刷) = gblnPrint
        CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        CntFP.mcntFPstrB_NAME(F印刷) = "表示"
        CntFP.mcntFPcolBColor(F印刷) = gcolB表示
        CntFP.mcntFPcolFColor(F印刷) = gcolF表示


        CntFP.mcntFPintF_FUNC(F即印刷) = gblnPrint
        CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
        CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字

        CntFP.mcntFPintF_FUNC(FＰＤＦ) = gblnPrint
        CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ


        CntFP.mcntFPintF_FUNC(FＣＳＶ) = gblnPrint
        CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ

        CntFP.mcntFPintF_FUNC(F表示) = False
        CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示
        CntFP.mcntFPstrB_NAME(F表示) = "表示"
        CntFP.mcntFPcolBColor(F表示) = gcolB表示
        CntFP.mcntFPcolFColor(F表示) = gcolF表示

        ' Draws the panel with the settings above.
        CntFP.cntsubFP_Disp(1)


        '受け渡しデータ取得
        With gFrmプリント範囲
            ' Captions come from the print-range form with any "*" removed. The code and name
            ' texts copied here are later written into every CSV line.
            Me.lbl基準日.Text = Replace(.lbl日付.Text, "*", "")
            Me.txt基準日.Text = .txt日付From.Text
            Me.lblMaker.Text = Replace(.lblメーカー.Text, "*", "")
            Me.txtMAKER.Text = .txtメーカーFrom.Text
            Me.lblMAKERNm.Text = .lblメーカーNmFrom.Text
            Me.lblHinban.Text = Replace(.lbl品番.Text, "*", "")
            Me.txtHINBAN.Text = .txt品番From.Text
            Me.lblHinbanNM.Text = .lbl品番NmFrom.Text
        End With


        ' Refresh paints the copied captions before the build, which runs directly on this thread.
        Me.Refresh()
        Sub明細_main()

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
#End Region

#Region "CntFpで設定したF1〜F12ファンクションキーのイベント処理"
    ''' <summary>
    ''' e is the key number computed in KeyDown. Each output branch first checks that the grid has
    ''' rows, then rebuilds gdtbPrint or gobjCsvAry from the in-memory tables, so the output matches
    ''' the screen. Afterwards the progress counters are reset to 0/0.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Select Case e
            Case F終了
                'メニューの終了
                gdtb店COLOR = Nothing
                gdtb店明細 = Nothing

                gdtb店TENPO = Nothing
                Me.Close()
            Case F印刷
                'プレビュー
                If mrs明細.MaxMRows > 0 Then       'データがある?

                    ' Fnc印刷データ取得実行 fills gdtbPrint. gintPrintType is set before the dialog opens:
                    ' 1 for F5, 2 for F6 and 3 for F7.
                    If Fnc印刷データ取得実行() Then
                        gintPrintType = 1
                        Using frmPrint As New mFrmRptPrint()
                            frmPrint.ShowDialog()
                        End Using
                    End If
                Else
                    CntFP.cntsubFP_Disp(5) '画面表示用
                End If
                ' Both counters are set to 0 and mode 6 is called so that the processed-count
                ' display is redrawn empty after the action.
                CntFP.mcntFPintPbar(0) = 0
                CntFP.mcntFPintPbar(1) = 0
                CntFP.cntsubFP_Disp(6)  '処理中回数Dispのための空回し

            Case F即印刷
                If mrs明細.MaxMRows > 0 Then       'データがある?
                    If Fnc印刷データ取得実行() Then
                        gintPrintType = 2
                        Using frmPrint As New mFrmRptPrint()
                            frmPrint.ShowDialog()
                        End Using
                    End If
                Else
                    CntFP.cntsubFP_Disp(5) '画面表示用
                End If
                CntFP.mcntFPintPbar(0) = 0
                CntFP.mcntFPintPbar(1) = 0
                CntFP.cntsubFP_Disp(6)  '処理中回数Dispのための空回し

            Case FＰＤＦ

                '印刷ロジックはレポート出力（gintPrintType=3)
                Dim returnValue As Integer

                If mrs明細.MaxMRows > 0 Then       'データがある?
                    If Fnc印刷データ取得実行() Then
                        Dim frmPrint As mFrmRptPrint

                        '----------------------------------------------
                        'msg表示処理
                        'PDFファイル 出力中です・・・
                        '----------------------------------------------
                        With gobjCommDB
                            ' Message 28 is put in the panel before the file dialog;
                            ' subPDFFile_Out replaces it according to the dialog's status.
                            If .FncGET_MSG(28, 28) = True Then
                                Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With

                        CntFP.cntsubFP_Disp(5) '画面表示用
                        ' Returns mintCSV_Write_Status from the file dialog. Only 0 goes on to the
                        ' report with gintPrintType 3; any other status leaves just the message
                        ' set by subPDFFile_Out.
                        returnValue = subPDFFile_Out()

                        If returnValue = 0 Then
                            gintPrintType = 3
                            frmPrint = New mFrmRptPrint
                            ' Try/Finally disposes the form even if ShowDialog throws, as the
                            ' Using blocks of F5 and F6 do.
                            Try
                                frmPrint.ShowDialog()
                            Finally
                                If frmPrint IsNot Nothing Then
                                    frmPrint.Dispose()
                                End If
                            End Try
                        End If
                    End If
                Else
                    CntFP.cntsubFP_Disp(5) '画面表示用
                End If
                CntFP.mcntFPintPbar(0) = 0
                CntFP.mcntFPintPbar(1) = 0
                CntFP.cntsubFP_Disp(6)  '処理中回数Dispのための空回し

            Case FＣＳＶ
                If mrs明細.MaxMRows > 0 Then       'データがある?
                    ' FncＣＳＶデータ取得実行 only builds the lines in gobjCsvAry; subＣＳＶ書出処理 asks for the
                    ' file and writes them.
                    If FncＣＳＶデータ取得実行() Then
                        subＣＳＶ書出処理()
                    End If
                Else
                    CntFP.cntsubFP_Disp(5) '画面表示用
                End If
                CntFP.mcntFPintPbar(0) = 0
                CntFP.mcntFPintPbar(1) = 0
                CntFP.cntsubFP_Disp(6)  '処理中回数Dispのための空回し
        End Select
        ' Focus returns to the grid after every key, including key numbers with no case here.
        Me.mrs明細.Focus()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

#Region "明細画面の作成メソッド"

    ''' <summary>
    ''' The build order matters. Stores come first because they fix the rows of gdtb店明細; then the
    ''' empty pair table and the detail table are created, and one pass over gdtb店別 adds the groups.
    ''' Totals, layout and data follow. The header counters are reset so that a rebuild starts from
    ''' zero.
    ''' </summary>
    Private Sub Sub明細_main()
        Dim intI As Integer
        Dim row As DataRow

        mintColor_Co = 0
        mintSize_Co = 0


        Call subgdtb店Tenpo_Init()
        Call subgdtb店COLOR_Init()
        Call subgdtb店明細_Init()

        ' Reset just before the pass, because each new pair increments it and takes the new value
        ' as its group number.
        mintYoko_CO = 0
        For intI = 0 To gdtb店別.Rows.Count - 1
            row = gdtb店別.Rows(intI)
            Sub明細_Sub(row)
        Next

        subgdtb店明細縦Total_SET()
        Call subMrs明細_Init()
        Call subMrs明細_Data_set()
        ' Grid row 0 is the TTL row, and grid row i matches gdtb店TENPO row i, so stores whose
        ' BUKACD is 1 are highlighted by the same index.
        mrs明細.MRows(0).BackColor = Color.PaleGreen
        For intI = 1 To gdtb店TENPO.Rows.Count - 1
            If CInt(gdtb店TENPO.Rows(intI)("BUKACD")) = 1 Then
                mrs明細.MRows(intI).BackColor = Color.Cyan
            End If
        Next
        mrs明細.Visible = True
        ' Freezing one column and one row keeps the store names and the TTL row visible while
        ' scrolling through the groups.
        mrs明細.FreezeColumns = 1
        mrs明細.FreezeMRows = 1
        mrs明細.FreezeLine = GrapeCity.Win.ElTabelle.GridLine.Empty
        mrs明細.ScrollBars = ScrollBars.Both
        Me.mrs明細.Focus()
    End Sub

    ''' <summary>
    ''' Maps one source row to its (color name, size name) pair. gintColorSize_Type decides whether
    ''' each label is a code looked up with gFncSNAME_Nm_Get (8 for color, 6 for size) or the row's
    ''' own name column.
    ''' </summary>
    Private Sub Sub明細_Sub(ByVal ROW As DataRow)
        Dim findKeys(1) As Object
        Dim DR As DataRow
        Select Case gintColorSize_Type
            Case 1
                'パターン１
                findKeys(0) = gFncSNAME_Nm_Get(8, CInt(ROW.Item("COLOR")))
                findKeys(1) = gFncSNAME_Nm_Get(6, CInt(ROW.Item("SIZE")))


            Case 2
                findKeys(0) = CStr(ROW.Item("COLORNM"))
                findKeys(1) = gFncSNAME_Nm_Get(6, CInt(ROW.Item("SIZE")))

            Case 3
                findKeys(0) = gFncSNAME_Nm_Get(8, CInt(ROW.Item("COLOR")))
                findKeys(1) = CStr(ROW.Item("SIZENM"))
            Case 4
                findKeys(0) = CStr(ROW.Item("COLORNM"))
                findKeys(1) = CStr(ROW.Item("SIZENM"))
        End Select

        ' Find uses the two-column primary key from subgdtb店COLOR_Init, in the same COLORNM,
        ' SIZENM order as findKeys. A pair already seen goes to UPDATE; a new pair becomes the
        ' next group.
        DR = gdtb店COLOR.Rows.Find(findKeys)
        If DR Is Nothing Then
            mintYoko_CO = mintYoko_CO + 1
            DR = gdtb店COLOR.NewRow
            ' These values must match findKeys above, since later rows are matched against them.
            Select Case gintColorSize_Type
                Case 1
                    DR("COLORNM") = gFncSNAME_Nm_Get(8, CInt(ROW.Item("COLOR")))
                    DR("SIZENM") = gFncSNAME_Nm_Get(6, CInt(ROW.Item("SIZE")))
                Case 2
                    DR("COLORNM") = CStr(ROW.Item("COLORNM"))
                    DR("SIZENM") = gFncSNAME_Nm_Get(6, CInt(ROW.Item("SIZE")))
                Case 3
                    DR("COLORNM") = gFncSNAME_Nm_Get(8, CInt(ROW.Item("COLOR")))
                    DR("SIZENM") = CStr(ROW.Item("SIZENM"))
                Case 4
                    DR("COLORNM") = CStr(ROW.Item("COLORNM"))
                    DR("SIZENM") = CStr(ROW.Item("SIZENM"))
            End Select
            ' Group numbers start at 1, so the first new pair gets NO 1 and the columns U_01, S_01
            ' and Z_01.
            DR("NO") = mintYoko_CO
            gdtb店COLOR.Rows.Add(DR)
            'カラーＣＯ＿サイズＣＯ_カウント
            'Marge用に必要

            Select Case gintColorSize_Type
                ' For types 1 and 3 the color code itself is added, so the counter stays 0 only
                ' while every new pair has color code 0. For the name types only a nonblank name
                ' adds 1.
                Case 1
                    mintColor_Co += CInt(ROW.Item("COLOR"))
                    mintSize_Co += CInt(ROW.Item("SIZE"))

                Case 2
                    If CStr(ROW.Item("COLORNM")).Trim = "" Then
                    Else
                        mintColor_Co += 1
                    End If

                    mintSize_Co += CInt(ROW.Item("SIZE"))
                Case 3
                    mintColor_Co += CInt(ROW.Item("COLOR"))
                    If CStr(ROW.Item("SIZENM")).Trim = "" Then
                    Else
                        mintSize_Co += 1
                    End If

                Case 4
                    If CStr(ROW.Item("COLORNM")).Trim = "" Then
                    Else
                        mintColor_Co += 1
                    End If
                    If CStr(ROW.Item("SIZENM")).Trim = "" Then
                    Else
                        mintSize_Co += 1
                    End If

            End Select


            ' Must run after mintYoko_CO is incremented, because ADD names the new columns from
            ' it.
            subgdtb店明細_ADD(ROW)
        Else
            ' UPDATE writes into the columns named from the current mintYoko_CO, that is the
            ' newest group, not from the NO of the pair just found.
            subgdtb店明細_UPDATE(ROW)
        End If


    End Sub

    ''' <summary>
    ''' Adds the three columns of the newest group to gdtb店明細, zeroes them in every existing row,
    ''' then stores this row's sales, purchases and stock on its store's row. Example: the third new
    ''' pair for a store with NO 2 writes U_03, S_03 and Z_03 of row 2.
    ''' </summary>
    Private Sub subgdtb店明細_ADD(ByVal ROW As DataRow)
        Dim intI As Integer
        Dim tenpoKey(0) As Object
        Dim DR As DataRow
        Dim strU As String
        Dim strS As String
        Dim strZ As String
        Dim intNo As Integer
        Dim intCD As Integer

        ' Format pads to two digits: 3 gives "U_03" and 12 gives "U_12". From 100 on the names
        ' have three digits and stay unique.
        strU = "U_" & Format(mintYoko_CO, "00")
        strS = "S_" & Format(mintYoko_CO, "00")
        strZ = "Z_" & Format(mintYoko_CO, "00")
        intCD = ROW.Item("TENPO")

        tenpoKey(0) = intCD
        DR = gdtb店TENPO.Rows.Find(tenpoKey)

        ' Adding a column name that already exists throws, so each group number may be used once;
        ' mintYoko_CO only increases during the pass.
        gdtb店明細.Columns.Add(strU, GetType(Decimal))
        gdtb店明細.Columns.Add(strS, GetType(Decimal))
        gdtb店明細.Columns.Add(strZ, GetType(Decimal))

        gdtb店明細.Columns(strU).DefaultValue = 0
        gdtb店明細.Columns(strS).DefaultValue = 0
        gdtb店明細.Columns(strZ).DefaultValue = 0
        ' gdtb店明細 has one row per gdtb店TENPO row, so the count of gdtb店TENPO bounds this loop over
        ' the detail rows.
        For intI = 0 To gdtb店TENPO.Rows.Count - 1
            gdtb店明細.Rows(intI).Item(strU) = 0
            gdtb店明細.Rows(intI).Item(strS) = 0
            gdtb店明細.Rows(intI).Item(strZ) = 0
        Next

        ' A store missing from gdtb店TENPO, because it is outside the chosen range or selection,
        ' contributes nothing, and the group stays 0 for all stores.
        If DR Is Nothing Then
        Else
            'No取得
            intNo = DR("NO")
            'データセット
            gdtb店明細.Rows(intNo).Item(strU) = CDec(ROW.Item("URIAGE"))
            gdtb店明細.Rows(intNo).Item(strS) = CDec(ROW.Item("SIIRE"))
            gdtb店明細.Rows(intNo).Item(strZ) = CDec(ROW.Item("ZAIKO"))
        End If
    End Sub

    ''' <summary>
    ''' Does the same write as the end of ADD without creating columns. Values are assigned, not
    ''' added, so a second source row for the same store and columns replaces the first.
    ''' </summary>
    Private Sub subgdtb店明細_UPDATE(ByVal ROW As DataRow)
        Dim intNo As Integer
        Dim tenpoKey(0) As Object
        Dim DR As DataRow

        Dim intCD As Integer
        Dim strU As String
        Dim strS As String
        Dim strZ As String

        strU = "U_" & Format(mintYoko_CO, "00")
        strS = "S_" & Format(mintYoko_CO, "00")
        strZ = "Z_" & Format(mintYoko_CO, "00")

        intCD = ROW.Item("TENPO")

        tenpoKey(0) = intCD
        DR = gdtb店TENPO.Rows.Find(tenpoKey)

        ' Stores missing from gdtb店TENPO are skipped, as in ADD.
        If DR Is Nothing Then
        Else
            'No取得
            intNo = DR("NO")
            'データセット
            gdtb店明細.Rows(intNo).Item(strU) = CDec(ROW.Item("URIAGE"))
            gdtb店明細.Rows(intNo).Item(strS) = CDec(ROW.Item("SIIRE"))
            gdtb店明細.Rows(intNo).Item(strZ) = CDec(ROW.Item("ZAIKO"))
        End If

    End Sub
    ''' <summary>
    ''' Sums rows 1 to the last store into the TTL row 0 for every group, starting from its 0
    ''' defaults. Example: U_01 values of 4 and 6 in two store rows give 10 in row 0. It adds onto
    ''' row 0, so it must run once per build.
    ''' </summary>
    Private Sub subgdtb店明細縦Total_SET()
        Dim intI As Integer
        Dim intJ As Integer
        Dim strU As String
        Dim strS As String
        Dim strZ As String
        Dim intCo As Integer

        intCo = gdtb店TENPO.Rows.Count - 1
        For intI = 1 To mintYoko_CO
            strU = "U_" & Format(intI, "00")
            strS = "S_" & Format(intI, "00")
            strZ = "Z_" & Format(intI, "00")
            For intJ = 1 To intCo
                'データセット
                gdtb店明細.Rows(0).Item(strU) = CDec(gdtb店明細.Rows(0).Item(strU)) + CDec(gdtb店明細.Rows(intJ).Item(strU))
                gdtb店明細.Rows(0).Item(strS) = CDec(gdtb店明細.Rows(0).Item(strS)) + CDec(gdtb店明細.Rows(intJ).Item(strS))
                gdtb店明細.Rows(0).Item(strZ) = CDec(gdtb店明細.Rows(0).Item(strZ)) + CDec(gdtb店明細.Rows(intJ).Item(strZ))
            Next
        Next

    End Sub

    ''' <summary>
    ''' Copies gdtb店明細 into the grid row by row. Cells are addressed by keys equal to the table's
    ''' column names, which subMrs明細_Init sets and which must therefore be in place first.
    ''' </summary>
    Private Sub subMrs明細_Data_set()
        Dim intI As Integer
        Dim intJ As Integer
        Dim DR As DataRow
        Dim strU As String
        Dim strS As String
        Dim strZ As String

        ' Clearing the grid and setting MaxMRows to 0 make grid row indexes start at 0 again, in
        ' step with the table's row indexes.
        mrs明細.Clear()
        mrs明細.MaxMRows = 0
        ' User row adding is on only while the rows are written and is switched off after the
        ' loop.
        mrs明細.AllowUserToAddMRows = True
        For intI = 0 To gdtb店明細.Rows.Count - 1
            DR = gdtb店明細.Rows(intI)

            mrs明細(intI, "TITLE").Value = CStr(DR("TITLE"))

            ' The loop starts at 0, so the _00 columns are copied too.
            For intJ = 0 To mintYoko_CO

                strU = "U_" & Format(intJ, "00")
                strS = "S_" & Format(intJ, "00")
                strZ = "Z_" & Format(intJ, "00")


                mrs明細(intI, strU).Value = CDec(DR(strU))
                mrs明細(intI, strS).Value = CDec(DR(strS))
                mrs明細(intI, strZ).Value = CDec(DR(strZ))


            Next
        Next
        mrs明細.AllowUserToAddMRows = False
    End Sub
    ''' <summary>
    ''' Creates an empty pair table. The primary key on (COLORNM, SIZENM) lets Rows.Find detect a
    ''' repeated pair, and adding a duplicate pair throws.
    ''' </summary>
    Private Sub subgdtb店COLOR_Init()

        Dim PK(1) As DataColumn
        gdtb店COLOR = New DataTable

        gdtb店COLOR.Clear()
        PK(0) = gdtb店COLOR.Columns.Add("COLORNM", GetType(String))
        gdtb店COLOR.Columns("COLORNM").DefaultValue = ""
        PK(1) = gdtb店COLOR.Columns.Add("SIZENM", GetType(String))
        gdtb店COLOR.Columns("SIZENM").DefaultValue = ""
        gdtb店COLOR.PrimaryKey = PK
        ' NO is not read back in this form: a group's row is found by position, with group n at
        ' row n-1.
        gdtb店COLOR.Columns.Add("NO", GetType(String))
        gdtb店COLOR.Columns("NO").DefaultValue = ""

    End Sub
    ''' <summary>
    ''' Builds the store list that fixes the row order of the whole matrix. Row 0 is a TTL entry
    ''' with CD 0 and NO 0, followed by the chosen stores numbered 1, 2, … in the order found. NO
    ''' equals the row index that ADD and UPDATE use in gdtb店明細.
    ''' </summary>
    Private Sub subgdtb店Tenpo_Init()
        Dim DT As DataTable
        Dim DR As DataRow
        Dim DR2 As DataRow
        Dim I As Integer
        Dim J As Integer

        Dim intTM As Integer = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        Dim intF As Integer
        Dim intT As Integer
        Dim PK(0) As DataColumn
        Dim findKeys(0) As Object

        DT = New DataTable

        gdtb店TENPO = New DataTable
        gdtb店TENPO.Clear()
        ' CD is the primary key, so Rows.Find by store code works, and adding the same store code
        ' twice makes Rows.Add throw.
        PK(0) = gdtb店TENPO.Columns.Add("CD", GetType(Integer))
        gdtb店TENPO.Columns("CD").DefaultValue = 0
        gdtb店TENPO.PrimaryKey = PK
        gdtb店TENPO.Columns.Add("NAME", GetType(String))
        gdtb店TENPO.Columns("NAME").DefaultValue = ""

        gdtb店TENPO.Columns.Add("NO", GetType(Integer))
        gdtb店TENPO.Columns("NO").DefaultValue = 0

        gdtb店TENPO.Columns.Add("BUKACD", GetType(Integer))
        gdtb店TENPO.Columns("BUKACD").DefaultValue = 0
        DR = gdtb店TENPO.NewRow


        DR("CD") = 0
        DR("NAME") = "TTL"
        DR("NO") = 0
        DR("BUKACD") = 0

        gdtb店TENPO.Rows.Add(DR)
        ' mintFlag picks the source. 1 takes every store in gobjTenpo's list within a code range;
        ' 10 and 11 take the stores ticked in gFrm店舗選択. Any other value leaves only the TTL row.
        Select Case gudt項目Data(1).mintFlag
            Case 1
                '単位Ｔenpo
                With gobjTenpo
                    .mintKAISYA = gintIni会社
                    If .fncSQL_DataTable_Index_Get(DT) Then


                        ' When gintIni処理店舗 is 99999, the range comes from the print-range form.
                        ' Any other value limits the list to that one store code.
                        If gintIni処理店舗 = 99999 Then
                            ' From 0 with To 99999 or more counts as all stores. Because this is
                            ' checked with CLng, CInt is not applied to a To value too large for
                            ' Integer in that case.
                            If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                                intF = 0
                                intT = 99999
                            Else
                                intF = CInt(gFrmプリント範囲.txt店舗From.Text)
                                intT = CInt(gFrmプリント範囲.txt店舗To.Text)
                            End If
                        Else

                            intF = gintIni処理店舗
                            intT = gintIni処理店舗
                        End If


                        J = 0
                        For I = 0 To DT.Rows.Count - 1
                            DR2 = DT.Rows(I)
                            ' The range test is inclusive: with From 100 and To 105, codes 100 and
                            ' 105 are both kept.
                            If CInt(DR2("CD")) >= intF And CInt(DR2("CD")) <= intT Then
                                J = J + 1
                                DR = gdtb店TENPO.NewRow
                                DR("CD") = CInt(DR2("CD"))
                                DR("NAME") = CStr(DR2("NM"))
                                ' BUKACD is read from gdtbTenpo's row for the same code, found by
                                ' its primary key.
                                DR("BUKACD") = CInt(gdtbTenpo.Rows.Find(CInt(DR2("CD")))("BUKACD"))
                                DR("NO") = J
                                gdtb店TENPO.Rows.Add(DR)
                            End If

                        Next
                    End If

                End With
            Case 10, 11
                '選択Ｔenpo()
                With gFrmプリント範囲.gFrm店舗選択
                    J = 0
                    ' Only the first mintTenpo_Max entries of mudtTENPO_SET are examined; the
                    ' ticked ones get NO in array order.
                    For I = 0 To intTM - 1
                        If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).blnTSEL = True Then
                            J = J + 1
                            DR = gdtb店TENPO.NewRow
                            DR("CD") = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).intCd
                            DR("NAME") = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).strTNM
                            DR("NO") = J
                            findKeys(0) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).intCd
                            DR2 = gdtbTenpo.Rows.Find(findKeys)
                            ' A ticked store missing from gdtbTenpo gets BUKACD 0, so its grid row
                            ' is not highlighted.
                            If DR2 Is Nothing Then
                                DR("BUKACD") = 0
                            Else
                                DR("BUKACD") = CInt(DR2("BUKACD"))
                            End If
                            gdtb店TENPO.Rows.Add(DR)
                        End If
                    Next
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Creates one row per gdtb店TENPO row, with the store name as TITLE, so row i here is the store
    ''' with NO i. Group columns are added later by subgdtb店明細_ADD.
    ''' </summary>
    Private Sub subgdtb店明細_Init()

        Dim I As Integer
        Dim DR As DataRow
        Dim intCo As Integer

        ' intCo is the last row index, so the loop also covers the TTL row.
        intCo = gdtb店TENPO.Rows.Count - 1
        gdtb店明細 = New DataTable

        gdtb店明細.Clear()
        gdtb店明細.Columns.Add("TITLE", GetType(String))
        gdtb店明細.Columns("TITLE").DefaultValue = ""

        ' The _00 columns are never filled and stay 0; they exist because subMrs明細_Data_set reads
        ' from index 0.
        gdtb店明細.Columns.Add("U_00", GetType(Decimal))
        gdtb店明細.Columns("U_00").DefaultValue = 0

        gdtb店明細.Columns.Add("S_00", GetType(Decimal))
        gdtb店明細.Columns("S_00").DefaultValue = 0

        gdtb店明細.Columns.Add("Z_00", GetType(Decimal))
        gdtb店明細.Columns("Z_00").DefaultValue = 0


        For I = 0 To intCo
            DR = gdtb店明細.NewRow
            DR("TITLE") = CStr(gdtb店TENPO.Rows(I)("NAME"))
            gdtb店明細.Rows.Add(DR)
        Next

    End Sub

    ''' <summary>
    ''' Extends the grid template with one three-column group per pair. Header row 0 shows the
    ''' color, row 1 the size and row 2 the captions 売, 仕 and 在; the data row holds cells keyed
    ''' U_nn, S_nn and Z_nn.
    ''' </summary>
    Private Sub subMrs明細_Init()
        ''*** サブ　レイアウトセット
        Dim I As Integer
        Dim intP As Integer

        Dim DR As DataRow

        Dim strU As String
        Dim strS As String
        Dim strZ As String
        mobjTemplate = mrs明細.Template

        mobjEditor = mrs明細.Template.Cells(1, 0).Editor

        With mobjTemplate
            ' A header row of height 0 is hidden: the color row when mintColor_Co is 0 and the
            ' size row when mintSize_Co is 0. If both are 0, the size row is shown anyway, so one
            ' label row stays visible.
            If mintColor_Co = 0 Then
                .ColumnHeaders.SetRowHeight(0, 0)
            Else
                .ColumnHeaders.SetRowHeight(0, 20)
            End If

            If mintSize_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 0)
            Else
                .ColumnHeaders.SetRowHeight(1, 20)
            End If
            If mintColor_Co = 0 And mintSize_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            .ColumnHeaders.MaxColumns = 4

            For I = 1 To mintYoko_CO
                DR = gdtb店COLOR.Rows(I - 1)

                strU = "U_" & Format(I, "00")
                strS = "S_" & Format(I, "00")
                strZ = "Z_" & Format(I, "00")

                intP = .ColumnHeaders.MaxColumns
                .ColumnHeaders.MaxColumns += 3
                .ColumnHeaders(intP, 0, intP + 2, 0).BackColor = Color.CornflowerBlue
                .ColumnHeaders(intP, 0, intP + 2, 0).ForeColor = Color.White

                .ColumnHeaders(intP, 1, intP + 2, 1).BackColor = Color.SkyBlue
                .ColumnHeaders(intP, 1, intP + 2, 1).ForeColor = Color.White

                .ColumnHeaders(intP, 2, intP + 2, 2).BackColor = Color.Salmon
                .ColumnHeaders(intP, 2, intP + 2, 2).ForeColor = Color.White

                .ColumnHeaders(intP, 0, intP + 2, 2).Font = New Font("ＭＳ ゴシック", 10)

                ' The color and size captions are each merged over their three columns.
                ' subCOLOR_Marge_Syori later widens the color merge across neighbouring groups
                ' with the same color.
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intP, 0, intP + 2, 0))
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intP, 1, intP + 2, 1))
                .ColumnHeaders(intP, 0).Caption = DR("COLORNM")
                .ColumnHeaders(intP, 1).Caption = DR("SIZENM")
                .ColumnHeaders(intP, 2).Caption = "売"
                .ColumnHeaders(intP + 1, 2).Caption = "仕"
                .ColumnHeaders(intP + 2, 2).Caption = "在"

                .ColumnHeaders.SetColumnWidth(intP, 50)

                .ColumnHeaders.SetColumnWidth(intP + 1, 50)
                .ColumnHeaders.SetColumnWidth(intP + 2, 50)

                ' The keys match the gdtb店明細 column names; subMrs明細_Data_set writes cells by these
                ' keys.
                .Cells(intP, 0).Key = strU
                .Cells(intP + 1, 0).Key = strS
                .Cells(intP + 2, 0).Key = strZ

                .Cells(intP, 0, intP + 2, 0).Font = New Font("ＭＳ ゴシック", 10)
                .Cells(intP, 0, intP + 2, 0).Editor = mobjEditor
                ' The data cells are disabled so that the values are read-only. DisabledForeColor
                ' keeps them in normal text color, and the stock column is shown in blue.
                .Cells(intP, 0, intP + 2, 0).Enabled = False
                .Cells(intP, 0, intP + 2, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
                '境界線

                .Cells(intP, 0, intP + 2, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(System.Drawing.SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.DashSmall), GrapeCity.Win.ElTabelle.Borders.All)
                .Cells(intP + 2, 0).DisabledForeColor = System.Drawing.Color.Blue
            Next
        End With
        ' The edited template is assigned back, and this must happen before subMrs明細_Data_set
        ' writes cells by key.
        mrs明細.Template = mobjTemplate
        ' The color merge is needed only when the color row is shown.
        If mintColor_Co = 0 Then
            Exit Sub
        Else
            Call subCOLOR_Marge_Syori()
        End If

    End Sub


    Private Sub subCOLOR_Marge_Syori()

        Dim I As Integer
        Dim J As Integer
        Dim DR As DataRow
        Dim strUp As String
        Dim intMT As Integer

        strUp = ""
        intMT = 4

        mobjTemplate = mrs明細.Template

        With mobjTemplate

            For I = 0 To gdtb店COLOR.Rows.Count - 1
                DR = gdtb店COLOR.Rows(I)

                If I = 0 Then
                Else
                    'If ①と②が等しければ（前のColorと現在のcolor）
                    If strUp = CStr(DR("COLORNM")) Then

                        ' J is the last column of pair I, so the merge grows from the start of the
                        ' run to the current pair.
                        J = (I * 3) + 6
                        .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intMT, 0, J, 0))
                    Else
                        intMT = (I * 3) + 4
                    End If


                End If
                ' The comparison uses the previous pair's color, because this update happens after
                ' the check.
                strUp = DR("COLORNM")
            Next
        End With
        mrs明細.Template = mobjTemplate

    End Sub
#End Region

#Region "印刷データ取得メソッド"
    ''' <summary>
    ''' Splits the groups into pages of six and writes one gdtbPrint row per store and page, leaving
    ''' out the TTL row 0. Slots 1–6 hold color, size, sales, purchases and stock. intW counts the
    ''' groups already placed, starting at the Integer default 0. Always returns True.
    ''' </summary>
    Private Function Fnc印刷データ取得実行() As Boolean
        Dim DR As DataRow
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim intCnt As Integer
        Dim intW As Integer

        Dim intKongou As Integer
        With Me
            gdtbPrint.Clear()

            ' The page count is rounded up. 14 groups give Int(14/6) = 2, plus 1 for the remainder
            ' 2, so 3 pages, and the last page has 14 - 2*6 = 2 columns. With 0 groups no page and
            ' no row is written.
            intCnt = Int(mintYoko_CO / 6)
            If 0 < mintYoko_CO Mod 6 Then
                intCnt += 1
            End If
            gintPageCnt = intCnt
            For I = 1 To intCnt
                If I < intCnt Then
                    intKongou = 6
                Else
                    intKongou = mintYoko_CO - (intCnt - 1) * 6
                    ' Only the last page sets gintColumnCntLastPage; with 12 groups it is 6.
                    gintColumnCntLastPage = intKongou
                End If

                For J = 1 To gdtb店TENPO.Rows.Count - 1
                    DR = gdtbPrint.NewRow
                    DR("PAGETYPE") = I
                    DR("TENPO_CD") = gdtb店TENPO.Rows(J)("CD")
                    DR("TENPO_NM") = gdtb店TENPO.Rows(J)("NAME")

                    For K = 1 To intKongou
                        ' Slot K on this page maps to group intW + K, which is pair row intW + K -
                        ' 1. On page 2, slot 1 is group 7.
                        DR("COLO_NM" & K.ToString) = gdtb店COLOR.Rows(intW + K - 1)("COLORNM")
                        DR("SSIZE_NM" & K.ToString) = gdtb店COLOR.Rows(intW + K - 1)("SIZENM")
                        DR("URI" & K.ToString) = gdtb店明細.Rows(J).Item("U_" & Format(intW + K, "00"))        '売上
                        DR("SI" & K.ToString) = gdtb店明細.Rows(J).Item("S_" & Format(intW + K, "00"))       '仕入
                        DR("ZAI" & K.ToString) = gdtb店明細.Rows(J).Item("Z_" & Format(intW + K, "00"))       '在庫

                    Next

                    gdtbPrint.Rows.Add(DR)
                Next
                intW = intW + intKongou

            Next
            Return True

        End With
    End Function
    ''' <summary>
    ''' Builds one comma-joined line per store, leaving out the TTL row, into gobjCsvAry. Each line
    ''' holds the code, name, base date, maker code and name, and product code and name, then color,
    ''' size, sales, purchases and stock for each group. Always returns True.
    ''' </summary>
    Private Function FncＣＳＶデータ取得実行() As Boolean

        Dim I As Integer
        Dim J As Integer

        Dim strCSV_Line() As String
        gobjCsvAry.Clear()
        Dim aryLst As New ArrayList
        For I = 1 To gdtb店TENPO.Rows.Count - 1
            aryLst.Add(CStr(gdtb店TENPO.Rows(I)("CD")))
            aryLst.Add(gdtb店TENPO.Rows(I)("NAME"))
            ' Slashes are removed from the base-date text, so a date written as yyyy/mm/dd becomes
            ' yyyymmdd.
            aryLst.Add(Replace(txt基準日.Text, "/", ""))
            aryLst.Add(Me.txtMAKER.Text)
            aryLst.Add(Me.lblMAKERNm.Text)
            aryLst.Add(Me.txtHINBAN.Text)
            aryLst.Add(Me.lblHinbanNM.Text)

            For J = 1 To mintYoko_CO
                aryLst.Add(gdtb店COLOR.Rows(J - 1)("COLORNM"))
                aryLst.Add(gdtb店COLOR.Rows(J - 1)("SIZENM"))
                aryLst.Add(gdtb店明細.Rows(I).Item("U_" & Format(J, "00")).ToString)        '売上
                aryLst.Add(gdtb店明細.Rows(I).Item("S_" & Format(J, "00")).ToString)        '仕入
                aryLst.Add(gdtb店明細.Rows(I).Item("Z_" & Format(J, "00")).ToString)        '在庫


            Next
            ' ToArray with GetType(String) needs every element to be a String, which is why the
            ' numbers go in through ToString and the store code through CStr.
            strCSV_Line = aryLst.ToArray(GetType(String))

            gobjCsvAry.Add(String.Join(",", strCSV_Line))
            ' The list is cleared so that the next store starts a new line.
            aryLst.Clear()

        Next I
        Return True
    End Function

    'ＣＳＶ出力　処理　メソッド
    Private Sub subＣＳＶ書出処理()
        ' Sets gobjCommDB's file dialog settings, runs pfcCSV_Write_Main and branches on
        ' mintCSV_Write_Status. Status 0 writes the title line, header row and data lines; 1 and 2
        ' show messages 21 and 23; anything else shows message 20.
        Dim returnValue As Integer      '書き出し結果
        '印刷中メッセージ表示
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        '印刷中メッセージ表示
        CntFP.cntsubFP_Disp(5) '画面表示用

        ' The title and file name are built from gHeaderTitle with full-width and half-width
        ' spaces removed. For "品番店舗別在庫" the name is 品番店舗別在庫_ followed by gstrPGMID and ".csv".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' When gintIniCSV_WRITE_Last is 1, the dialog starts in the folder of the last complete
        ' export, which is stored at the end of this method.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        returnValue = gobjCommDB.mintCSV_Write_Status
        If returnValue = 0 Then
            '印刷中メッセージ表示
            With gobjCommDB
                If .FncGET_MSG(26, 26) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            '印刷中メッセージ表示
            CntFP.cntsubFP_Disp(5) '画面表示用
            ' The head writes the title and header lines; the data lines are written only if both
            ' succeed.
            If fncCSV_Write_Head() Then
                If fncCSV_Write_Item() Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With

                    CntFP.cntsubFP_Disp(5) '画面表示用
                    ' The path is remembered only after every line has been written.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If

        ElseIf returnValue = 1 Then
            ''ビジー
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5) '画面表示用
        ElseIf returnValue = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5) '画面表示用
        Else
            'エラー
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5) '画面表示用
        End If

    End Sub

    'ＣＳＶヘッド書出し用関数
    Private Function fncCSV_Write_Head() As Boolean
        'CSVタイトル部書出し

        Dim strWK As String
        ' The title line is the space-stripped header title with the program ID in parentheses,
        ' and vbCrLf is part of the text. The head call passes False as the second argument, while
        ' every later line passes True.
        strWK = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        '　新関数pfcCSV_Write_Item()を使用し、Head書出し

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strWK) = True Then

            'CSVタイトル部書出し

            If fncCSV_Write_Title() Then
                Return True
            Else
                Return False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If


    End Function

    'ＣＳＶデータ　タイトル書出し用関数
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String = ""
        Dim I As Integer
        Dim J As Integer

        ' Header data 2 supplies seven names for the seven fixed fields of each data line. Header
        ' data 3 supplies five names, repeated once per group, for the five fields of each group.
        J = 2
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm1 & ","
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm2 & ","
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm3 & ","
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm4 & ","
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm5 & ","
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm6 & ","
        strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm7 & ","
        J = 3  '横
        For I = 1 To mintYoko_CO
            strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm1 & ","
            strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm2 & ","
            strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm3 & ","
            strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm4 & ","
            strData &= gudt帳票ヘッダー項目Data(J).mstrHeaderNm5 & ","
        Next


        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function


    'ＣＳＶデータ　明細書出し用関数
    Private Function fncCSV_Write_Item() As Boolean
        Dim strData As String
        Dim intCount As Integer
        ' CSVデータ 明細データ 件数取得（１枚目）
        intCount = 0
        ' The progress total is the number of lines; the count is updated and redrawn before each
        ' write.
        Me.CntFP.mcntFPintPbar(0) = gobjCsvAry.Count
        Me.CntFP.mcntFPintPbar(1) = intCount

        ' CSVデータ　書き込み
        fncCSV_Write_Item = True
        ' The function value starts as True, and the loop returns False at the first line that
        ' fails to write, leaving the rest unwritten.
        For Each Ary As String In gobjCsvAry
            strData = ""

            strData = strData & Ary

            intCount = intCount + 1
            Me.CntFP.mcntFPintPbar(1) = intCount

            Me.CntFP.cntsubFP_Disp(6) '画面表示用処理中件数用

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
        Next

    End Function

    ''' <summary>
    ''' Writes one line with the same error handling as the loops above: True on success, or message
    ''' 20 and False on failure.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function
    ''' <summary>
    ''' Uses the same gobjCommDB dialog settings as the CSV export, but with the folder from
    ''' gstrIniPDF_PATH and a .PDF name. The status is returned unchanged to the F7 handler, which
    ''' produces the report only for 0. The messages are 29 for 0, 22 for 1, 23 for 2 and 20
    ''' otherwise.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' Unlike the CSV export, the PDF always starts in the configured folder, and no last path
        ' is kept.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()

        Dim returnValue As Integer      '書き出し結果

        returnValue = gobjCommDB.mintCSV_Write_Status
        If returnValue = 0 Then

            '--------------------------------------------------------
            '印刷中メッセージ表示
            '--------------------------------------------------------
            With gobjCommDB
                If .FncGET_MSG(29, 29) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With


            '印刷中メッセージ表示
            CntFP.cntsubFP_Disp(5) '画面表示用

        ElseIf returnValue = 1 Then
            ''ビジー

            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With


            CntFP.cntsubFP_Disp(5) '画面表示用
        ElseIf returnValue = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            CntFP.cntsubFP_Disp(5) '画面表示用
        Else
            'エラー
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5) '画面表示用
        End If
        subPDFFile_Out = returnValue
    End Function

#End Region

End Class
