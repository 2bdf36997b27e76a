Option Strict Off
Option Explicit On

''' <summary>
''' 集計明細（検索エンジン）：gPara… の指定どおりに商品（syohn）と移動データ（sitzm 仕入・idotz 移動・
''' urtzm 売上・zaitz 在庫訂正）を一本のＳＱＬで集計し、gudtOutTable_1 に返す。
''' ShowDialog は「データーを抽出中です。」と中止キーを出して抽出し、終われば閉じる。
''' エラー（メッセージの後）または中止で gblnCancel = True。
''' </summary>
Public Class Frm集計明細

    ' ヒント（0:syohn 4:urtzm 6:sitzm 8:idotz 10:zaitz）。SQL にコメントとして入れる。
    Public Structure Paraヒント
        ''' <summary>
        ''' Raw text that fncHint places into the SQL after SELECT. A Nothing value adds only a
        ''' single space.
        ''' </summary>
        Public strHinto As String
    End Structure

    ' 基本項目（1:日付 3:店舗 6:部門 7:仕入先 8:メーカー 10/26:品番 27:カラー 28:サイズ 29:季節
    ' 32:カラー名 33:サイズ名）
    Public Structure Para基本
        Public intGroup As Integer          ' グループ順（-1:グループしない）
        Public blnWhereFlag As Boolean      ' 条件にする
        Public lngFrom As Long
        Public lngTo As Long
    End Structure

    ' 取得項目（1:仕入 3:棚卸ロス 7:移動入 8:移動出 9:仕入返品 10:売上 11:外売上 12:在庫調整
    ' 41:在庫数 51:仕入数 53:売上数 68:店舗ＪＡＮ）
    Public Structure Para取得
        ''' <summary>
        ''' For numbers listed in mint在庫_No, a term enters the 在庫数 sum only when this is True and
        ''' intTotal41 is non-zero.
        ''' </summary>
        Public blnGetFlag As Boolean
        Public intTotal41 As Integer        ' 在庫数（41）に足すときの係数
    End Structure

    Public Structure Para明細
        Public blnGetFlag As Boolean
    End Structure

    ''' <summary>
    ''' Used by fncQuery_Exec on a worker thread, so it must be assigned before ShowDialog.
    ''' </summary>
    Public gcnnMate As OracleClient.OracleConnection

    Public gParaヒント(20) As Paraヒント
    Public gPara基本(40) As Para基本
    Public gPara取得(80) As Para取得
    Public gPara明細(40) As Para明細

    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gblnTanaJanFlag As Boolean
    Public gblnAllTenpoOnly As Boolean
    ''' <summary>
    ''' Set by fncQuery_End on stop or error. The dialog closes the same way on success, so this
    ''' flag is what tells the outcomes apart.
    ''' </summary>
    Public gblnCancel As Boolean

    Public gstrHINBANFrom As String = ""
    Public gstrHINBANTo As String = ""

    ' 自由選択（チェックされたコードを 0 から詰めたもの、件数は …_Free_MAX）
    Public mudtTENPO_SET() As Integer = {}
    ''' <summary>
    ''' Number of leading codes of mudtTENPO_SET put in the IN list. A value of 0 with free choice
    ''' on matches no rows.
    ''' </summary>
    Public mintTENPO_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mudtBUMON_SET() As Integer = {}
    Public mintBUMON_Free_MAX As Integer
    Public mblnBumonFree As Boolean
    Public mudtSIIRE_SET() As Integer = {}
    Public mintSIIRE_Free_MAX As Integer
    Public mblnSiireFree As Boolean
    Public mudtMAKER_SET() As Integer = {}
    Public mintMAKER_Free_MAX As Integer
    Public mblnMakerFree As Boolean
    Public mudtKISETU_SET() As Integer = {}
    Public mintKISETU_Free_MAX As Integer
    Public mblnKisetuFree As Boolean

    ''' <summary>
    ''' Replaced with a new table on each run and on stop or error, never filled in place.
    ''' </summary>
    Public gudtOutTable_1 As New DataTable
    Public mstrSQL_Where As String = ""

    ' 在庫数（41）の内訳：取得番号・テーブル（1:sitzm 2:idotz 3:urtzm 4:zaitz）・区分（-1:全区分）・在庫への符号
    Private Shared ReadOnly mint在庫_No() As Integer = {1, 9, 7, 8, 10, 11, 12, 3}
    ''' <summary>
    ''' Parallel arrays read by the same index. Index 1 means 取得 9, table 1 (sitzm), kubun 1, sign
    ''' -1, so with intTotal41 = 1 each such row lowers 在庫数 by its kosu.
    ''' </summary>
    Private Shared ReadOnly mint在庫_Tbl() As Integer = {1, 1, 2, 2, 3, 3, 4, 4}
    Private Shared ReadOnly mint在庫_Kubun() As Integer = {0, 1, 0, 1, -1, 1, 0, 1}
    Private Shared ReadOnly mint在庫_Sign() As Integer = {1, -1, 1, -1, -1, -1, 1, 1}
    Private Shared ReadOnly mstrTbl_Nm() As String = {"", "sitzm", "idotz", "urtzm", "zaitz"}
    Private Shared ReadOnly mintTbl_Hint() As Integer = {0, 6, 8, 4, 10}

    ''' <summary>
    ''' Named bind values for the SQL being built. They are cleared at the start of fncSQL_Make and
    ''' read by the worker in fncQuery_Exec.
    ''' </summary>
    Private mcolPara As New List(Of KeyValuePair(Of String, Object))
    ''' <summary>
    ''' Set only while the worker runs the command, so the 中止 handler can cancel it from the UI
    ''' thread.
    ''' </summary>
    Private mcmdRun As OracleClient.OracleCommand
    ''' <summary>
    ''' Set by 中止 and checked first in fncQuery_End, so a stopped run is never reported as an error.
    ''' </summary>
    Private mblnStop As Boolean
    Private mtskRun As System.Threading.Tasks.Task(Of String)
    Private WithEvents mtmrRun As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Call subPara_new()
    End Sub

    ''' <summary>
    ''' 取得・明細・グループ・ヒントの指定と結果を初期化する。
    ''' 抽出範囲（gPara基本 の blnWhereFlag・lngFrom・lngTo、品番範囲、自由選択）は残す：呼び出し側は
    ''' 範囲を最初の抽出（sub集計明細_共通項目作成_1）でだけ設定し、後の抽出はそれを引き継ぐ。
    ''' </summary>
    Public Sub subPara_new()
        Dim intI As Integer

        ReDim gParaヒント(20)
        ReDim gPara取得(80)
        ReDim gPara明細(40)
        For intI = 0 To gPara基本.Length - 1
            gPara基本(intI).intGroup = -1
        Next
        gintDataTableNo = 0
        gintBaraType = 0
        gblnFrmDisp = False
        gintTanaDate = 0
        gblnTanaJanFlag = False
        gblnCancel = False
        gudtOutTable_1 = New DataTable
        mstrSQL_Where = ""
    End Sub

    Private Sub Frm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' ShowDialog のたびに（Shown は初回しか来ないため）表示されてから抽出を始める
        If Me.Visible = False Then Exit Sub
        mblnStop = False
        gblnCancel = False
        lblMsg.Text = "データーを抽出中です。"
        btn中止.Enabled = True
        ' BeginInvoke runs the start after this event returns, so the message is shown before the
        ' SQL is built.
        Me.BeginInvoke(New MethodInvoker(AddressOf subQuery_Start))
    End Sub

    Private Sub subQuery_Start()
        Dim strSQL As String

        Me.Refresh()
        ' Built on the UI thread, so mcolPara is complete before the worker reads it.
        strSQL = fncSQL_Make()
        ' 抽出は別スレッドで行い、画面（中止キー）は動かしたまま終わりをタイマーで待つ
        mtskRun = System.Threading.Tasks.Task.Run(Function() fncQuery_Exec(strSQL))
        mtmrRun.Start()
    End Sub

    Private Sub mtmrRun_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrRun.Tick
        Dim strErr As String

        If mtskRun Is Nothing OrElse mtskRun.IsCompleted = False Then Exit Sub
        mtmrRun.Stop()
        ' Result does not block here because the task is complete, and fncQuery_Exec catches
        ' errors inside its Try and returns them as text.
        strErr = mtskRun.Result
        mtskRun = Nothing
        btn中止.Enabled = False
        Call fncQuery_End(strErr)
        ' Close ends ShowDialog in every outcome, so the result is read from gblnCancel and
        ' gudtOutTable_1.
        Me.Close()
    End Sub

    Private Sub btn中止_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn中止.Click
        ' Copied to a local first because the worker clears mcmdRun in its Finally, which could
        ' happen between the check and the Cancel call.
        Dim cmd As OracleClient.OracleCommand = mcmdRun

        ' The flag is set before cancelling so the run counts as stopped even if Cancel fails or
        ' the query finishes anyway.
        mblnStop = True
        btn中止.Enabled = False
        lblMsg.Text = "中止しています。"
        If cmd IsNot Nothing Then
            Try
                cmd.Cancel()
            Catch ex As Exception
                ' 取り消せなくても抽出後に中止として扱う
            End Try
        End If
    End Sub

    ''' <summary>
    ''' 抽出の後始末：中止またはエラーで gblnCancel = True（エラーはメッセージを出す）。
    ''' </summary>
    Private Function fncQuery_End(ByVal strErr As String) As Boolean
        ' Stop is tested before the error, so a query that fails after 中止 shows no error message.
        If mblnStop = True Then
            gblnCancel = True
            gudtOutTable_1 = New DataTable
            Return False
        End If
        If strErr <> "" Then
            MsgBox("データーの抽出でエラーが発生しました。" & vbCrLf & strErr, MsgBoxStyle.Critical)
            gblnCancel = True
            gudtOutTable_1 = New DataTable
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' ＳＱＬを実行して gudtOutTable_1 を作る。エラーならその内容を返す（正常は ""）。
    ''' </summary>
    Private Function fncQuery_Exec(ByVal strSQL As String) As String
        ' Filled into a local table and assigned only after Fill succeeds, so an exception leaves
        ' gudtOutTable_1 untouched here.
        Dim dtb As New DataTable
        Dim cmd As New OracleClient.OracleCommand
        Dim da As OracleClient.OracleDataAdapter

        Try
            cmd.Connection = gcnnMate
            cmd.CommandText = strSQL
            ' Each registered name is bound once even where the SQL uses it several times, such as
            ' :kaisya in every subquery and in the WHERE.
            For Each para As KeyValuePair(Of String, Object) In mcolPara
                cmd.Parameters.AddWithValue(para.Key, para.Value)
            Next
            mcmdRun = cmd
            da = New OracleClient.OracleDataAdapter(cmd)
            da.Fill(dtb)
            gudtOutTable_1 = dtb
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            mcmdRun = Nothing
        End Try
    End Function

    ' パラメータを登録（同名は一度だけ）し、ＳＱＬに書く名前を返す
    Private Function fncPara(ByVal strName As String, ByVal objValue As Object) As String
        ' The first value wins for a name. "dto" is registered by 在庫数, by the date range and by
        ' the row cut, all with gPara基本(1).lngTo, so one parameter serves all three.
        If mcolPara.Exists(Function(p) p.Key = strName) = False Then
            mcolPara.Add(New KeyValuePair(Of String, Object)(strName, objValue))
        End If
        Return ":" & strName
    End Function

    ' グループ項目の列名と式（対象外は Nothing）
    Private Function fncGroup_Col(ByVal intNo As Integer) As String()
        Select Case intNo
            Case 3 : Return {"GTENPO", "m.tenpo"}
            Case 6 : Return {"GBUMON", "s.bumon"}
            Case 8 : Return {"GMAKER", "s.maker"}
            Case 10, 26 : Return {"GHINBAN", "s.hinban"}
            Case 27 : Return {"GCOLOR", "s.color"}
            Case 28 : Return {"GSIZE", "s.size"}
            Case 32 : Return {"GCOLORNM", "s.colornm"}
            Case 33 : Return {"GSIZENM", "s.sizenm"}
        End Select
        Return Nothing
    End Function

    ' コード項目の条件（自由選択は IN、ほかは From～To）
    Private Function fncWhere_Code(ByVal strCol As String, ByVal intNo As Integer, ByVal blnFree As Boolean,
                                   ByVal intSet() As Integer, ByVal intMax As Integer, ByVal strName As String) As String
        Dim lstIn As New List(Of String)
        Dim intI As Integer

        If gPara基本(intNo).blnWhereFlag = False Then Return ""
        If blnFree = True Then
            ' 何も選ばれていなければ該当なし
            If intMax <= 0 Then Return " AND 1 = 0"
            For intI = 0 To intMax - 1
                ' Names are strName plus the index. Two chosen stores 5 and 12 give " AND m.tenpo
                ' IN (:tenpo0, :tenpo1)".
                lstIn.Add(fncPara(strName & intI.ToString, intSet(intI)))
            Next
            Return " AND " & strCol & " IN (" & String.Join(", ", lstIn) & ")"
        End If
        ' Range names end in f and t, as in " AND s.bumon BETWEEN :bumonf AND :bumont", which is
        ' inclusive at both ends.
        Return " AND " & strCol & " BETWEEN " & fncPara(strName & "f", gPara基本(intNo).lngFrom) &
               " AND " & fncPara(strName & "t", gPara基本(intNo).lngTo)
    End Function

    ' 移動データの種類の条件（m.tbl・m.kubun）
    Private Function fncKind(ByVal intTbl As Integer, ByVal intKubun As Integer) As String
        ' A negative kubun means every kubun of the table. fncKind(3, -1) gives "m.tbl = 3", and
        ' fncKind(1, 0) gives "m.tbl = 1 AND m.kubun = 0".
        If intKubun < 0 Then Return "m.tbl = " & intTbl.ToString
        Return "m.tbl = " & intTbl.ToString & " AND m.kubun = " & intKubun.ToString
    End Function

    Private Function fncHint(ByVal intNo As Integer) As String
        If gParaヒント(intNo).strHinto Is Nothing Then Return " "
        Return " " & gParaヒント(intNo).strHinto & " "
    End Function

    ''' <summary>
    ''' 指定からＳＱＬを組み立てる（パラメータは mcolPara、WHERE は mstrSQL_Where）。
    ''' </summary>
    Private Function fncSQL_Make() As String
        Dim bln41 As Boolean = gPara取得(41).blnGetFlag
        Dim bln51 As Boolean = gPara取得(51).blnGetFlag
        Dim bln53 As Boolean = gPara取得(53).blnGetFlag
        Dim bln68 As Boolean = gPara取得(68).blnGetFlag
        Dim blnDate As Boolean = gPara基本(1).blnWhereFlag
        Dim blnTbl(4) As Boolean
        Dim lstSel As New List(Of String)
        Dim lstGrp As New List(Of String)
        Dim lstNm As New List(Of String)
        Dim lstSub As New List(Of String)
        Dim lstNo As New List(Of Integer)
        Dim strRange As String = ""
        Dim strTerm As String = ""
        Dim strCut As String = ""
        Dim strWhere As String
        Dim strSQL As String
        Dim intI As Integer
        Dim intNo As Integer
        Dim strCol() As String

        ' Cleared first because fncPara keeps the first value per name, so stale values from a
        ' previous build would otherwise be bound.
        mcolPara.Clear()
        Call fncPara("kaisya", gintIni会社)

        ' グループ（intGroup の順）
        For intI = 0 To gPara基本.Length - 1
            If gPara基本(intI).intGroup >= 0 AndAlso fncGroup_Col(intI) IsNot Nothing Then lstNo.Add(intI)
        Next
        ' Sorted by intGroup. Item 6 at 0 and item 3 at 1 give GROUP BY s.bumon, m.tenpo.
        lstNo = lstNo.OrderBy(Function(n) gPara基本(n).intGroup).ToList
        For Each intNo In lstNo
            strCol = fncGroup_Col(intNo)
            If lstNm.Contains(strCol(0)) = False Then
                lstNm.Add(strCol(0))
                lstGrp.Add(strCol(1))
                lstSel.Add(strCol(1) & " AS """ & strCol(0) & """")
            End If
        Next

        ' 在庫数：日付 To までの全行に、取得項目ごとの係数 × 在庫への符号を掛けて合計
        If bln41 = True Then
            For intI = 0 To mint在庫_No.Length - 1
                With gPara取得(mint在庫_No(intI))
                    If .blnGetFlag = True AndAlso .intTotal41 <> 0 Then
                        blnTbl(mint在庫_Tbl(intI)) = True
                        ' With 取得 1 and 10 each at intTotal41 = 1, :f1 = 1 and :f10 = -1, so a
                        ' purchase row of kosu 4 adds 4 and a sale row of kosu 3 subtracts 3.
                        strTerm &= " + CASE WHEN " & fncKind(mint在庫_Tbl(intI), mint在庫_Kubun(intI)) &
                                   " THEN " & fncPara("f" & mint在庫_No(intI).ToString, .intTotal41 * mint在庫_Sign(intI)) & " ELSE 0 END"
                    End If
                End With
            Next
            ' The leading 0 keeps the expression valid when no term was added. Rows after the date
            ' To are left out of the sum.
            lstSel.Add("CAST(COALESCE(SUM(CASE WHEN m.hiduke <= " & fncPara("dto", gPara基本(1).lngTo) &
                       " THEN (0" & strTerm & ") * m.kosu ELSE 0 END), 0) AS numeric) AS ""TOT1_KOSU""")
        End If

        ' 仕入数・売上数：日付範囲（条件のとき）
        If blnDate = True Then
            strRange = " AND m.hiduke BETWEEN " & fncPara("dfrom", gPara基本(1).lngFrom) & " AND " & fncPara("dto", gPara基本(1).lngTo)
        End If
        If bln51 = True Then
            blnTbl(1) = True
            ' 仕入数 counts sitzm rows of kubun 0 only, so kubun 1 rows are not included.
            lstSel.Add("CAST(COALESCE(SUM(CASE WHEN " & fncKind(1, 0) & strRange & " THEN m.kosu ELSE 0 END), 0) AS numeric) AS ""SIRALL_KOSU""")
        End If
        If bln53 = True Then
            blnTbl(3) = True
            lstSel.Add("CAST(COALESCE(SUM(CASE WHEN " & fncKind(3, -1) & strRange & " THEN m.kosu ELSE 0 END), 0) AS numeric) AS ""URIALL_KOSU""")
        End If

        ' 店舗ＪＡＮ：グループごとのＪＡＮ数・品番・品名・上代・下代・初回仕入日（無ければ 0）
        If bln68 = True Then
            For intI = 1 To 4
                blnTbl(intI) = True
            Next
            lstSel.Add("CAST(COUNT(DISTINCT s.jan) AS integer) AS ""TENPOJAN_COUNT""")
            lstSel.Add("MAX(s.hinban) AS ""TENPOJAN_HINBAN""")
            lstSel.Add("MAX(s.name) AS ""TENPOJAN_NAME""")
            lstSel.Add("CAST(MAX(s.jodai) AS numeric) AS ""TENPOJAN_URKEI""")
            lstSel.Add("CAST(MAX(s.gedai) AS numeric) AS ""TENPOJAN_DKEI""")
            ' Earliest sitzm kubun-0 date over all rows read, or 0 when the group has none.
            lstSel.Add("CAST(COALESCE(MIN(CASE WHEN " & fncKind(1, 0) & " THEN m.hiduke END), 0) AS integer) AS ""TENPOJAN_UKEI_S""")
        End If
        ' When nothing chose a table, for example when only grouping was asked for, all four are
        ' read so the join still has rows.
        If Array.IndexOf(blnTbl, True) < 0 Then
            For intI = 1 To 4
                blnTbl(intI) = True
            Next
        End If
        If lstSel.Count = 0 Then lstSel.Add("COUNT(*) AS ""KENSU""")

        ' 移動データを読む範囲：すべての取得項目が日付で区切られるときだけ絞る
        If bln68 = False AndAlso (bln41 OrElse blnDate) AndAlso ((bln51 = False AndAlso bln53 = False) OrElse blnDate) Then
            strCut = " AND hiduke <= " & fncPara("dto", gPara基本(1).lngTo)
            ' 在庫数 sums from the beginning, so with 41 on only the upper bound applies. For
            ' example, 41 plus a date condition gives just hiduke <= :dto.
            If bln41 = False Then strCut &= " AND hiduke >= " & fncPara("dfrom", gPara基本(1).lngFrom)
        End If
        For intI = 1 To 4
            If blnTbl(intI) = True Then
                ' Each branch tags its rows with the table number that fncKind tests, and the six
                ' columns must line up across UNION ALL.
                lstSub.Add("SELECT" & fncHint(mintTbl_Hint(intI)) & intI.ToString & " AS tbl, tenpo, hiduke, jan, kubun, kosu FROM " &
                           mstrTbl_Nm(intI) & " WHERE kaisya = :kaisya" & strCut)
            End If
        Next

        ' 条件
        strWhere = " WHERE s.kaisya = :kaisya"
        strWhere &= fncWhere_Code("m.tenpo", 3, mblnTenpoFree, mudtTENPO_SET, mintTENPO_Free_MAX, "tenpo")
        strWhere &= fncWhere_Code("s.bumon", 6, mblnBumonFree, mudtBUMON_SET, mintBUMON_Free_MAX, "bumon")
        strWhere &= fncWhere_Code("s.maker", 8, mblnMakerFree, mudtMAKER_SET, mintMAKER_Free_MAX, "maker")
        strWhere &= fncWhere_Code("s.kisetu", 29, mblnKisetuFree, mudtKISETU_SET, mintKISETU_Free_MAX, "kisetu")
        If gPara基本(26).blnWhereFlag = True Then
            ' 品番は文字で比べる（バイト順）
            strWhere &= " AND s.hinban COLLATE ""C"" BETWEEN " & fncPara("hinfrom", If(gstrHINBANFrom, "")) &
                        " AND " & fncPara("hinto", If(gstrHINBANTo, ""))
        End If
        mstrSQL_Where = strWhere

        ' The inner join drops goods with no movement rows left after the row cut. fncHint(0) is
        ' the syohn hint.
        strSQL = "SELECT" & fncHint(0) & String.Join(", ", lstSel) &
                 " FROM syohn s INNER JOIN (" & String.Join(" UNION ALL ", lstSub) & ") m ON m.jan = s.jan" & strWhere
        If lstGrp.Count > 0 Then
            ' The same list orders the output, so rows come back in group order.
            strSQL &= " GROUP BY " & String.Join(", ", lstGrp) & " ORDER BY " & String.Join(", ", lstGrp)
        Else
            ' Without groups the aggregates form one row, and HAVING COUNT(*) > 0 returns no row
            ' at all when nothing matched.
            strSQL &= " HAVING COUNT(*) > 0"
        End If
        Return strSQL
    End Function

End Class
