Option Strict Off
Option Explicit On

Imports System.Reflection

' The query engine Frm集計明細 driven by the first commit's own F12 steps (private in mFrmSK2415,
' called by reflection) on company 97: item HQ-001 (2 colours x 2 sizes), stores 1-3, movements up
' to 2024/01/31 and after it, and a second item HQ-002 that the item-number filter must leave out.
' Every row of company 97 is deleted afterwards.
Public Class QueryTests
    Implements IDisposable

    Private Const KAISYA As Integer = 97
    Private Const DATE_E As Integer = 20240131
    Private Shared ReadOnly mstrTables() As String = {"syohn", "sitzm", "idotz", "urtzm", "zaitz"}

    Private ReadOnly mcnn As OracleClient.OracleConnection
    Private ReadOnly mfrm As New mFrmSK2415
    Private ReadOnly mintKaisya As Integer = gintIni会社
    Private ReadOnly mint処理店舗 As Integer = gintIni処理店舗
    Private ReadOnly mudt項目() As 項目Data = CType(gudt項目Data.Clone(), 項目Data())

    Public Sub New()
        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB
        If gFrm集計明細 Is Nothing Then gFrm集計明細 = New Frm集計明細
        ' the folder of this dll (the runner's -noappdomain leaves BaseDirectory at the runner)
        gobjCommDB.mstrPATH = IO.Path.GetDirectoryName(GetType(QueryTests).Assembly.Location)
        Assert.True(gobjCommDB.pfc共通開始(Nothing))
        mcnn = New OracleClient.OracleConnection(gobjCommDB.Xml初期設定.Xmlオラクル)
        mcnn.Open()
        gFrm集計明細.gcnnMate = mcnn
        gintIni会社 = KAISYA
        gintIni処理店舗 = 99999
        subDelete()

        ' Item HQ-001: JAN k = 0..3 is colour 10/20 (names C10/C20), size 1/2 (S1/S2).
        For k As Integer = 0 To 3
            Dim jan As Long = 4900000000100L + k
            Exec("INSERT INTO syohn (kaisya, jan, maker, hinban, color, size, colornm, sizenm, name, bumon, kisetu, jodai, gedai)" &
                 " VALUES (:k, :jan, 901, 'HQ-001', :c, :s, :cn, :sn, 'テスト品', 11, 1, 5000, 2500)",
                 jan, 10 + 10 * (k \ 2), 1 + k Mod 2, "C" & (10 + 10 * (k \ 2)), "S" & (1 + k Mod 2))
            For t As Integer = 1 To 3
                Move("sitzm", t, 20240102 + t, jan, 0, 10 * t + k)    ' 仕入
                Move("sitzm", t, 20240110, jan, 1, 1)                 ' 仕入返品
                Move("idotz", t, 20240112, jan, 0, 2)                 ' 移動入
                Move("idotz", t, 20240113, jan, 1, 1)                 ' 移動出
                Move("urtzm", t, 20240115, jan, 0, t)                 ' 店売上
                Move("urtzm", t, 20240116, jan, 1, 1)                 ' 外売上
                Move("zaitz", t, 20240120, jan, 0, -1)                ' 在庫調整
                Move("zaitz", t, 20240125, jan, 1, -2)                ' 棚卸ロス
                Move("sitzm", t, 20240201, jan, 0, 100)               ' after the date
                Move("urtzm", t, 20240202, jan, 0, 50)
                Move("zaitz", t, 20240203, jan, 1, -7)
            Next
        Next
        Exec("INSERT INTO syohn (kaisya, jan, maker, hinban, name) VALUES (:k, 4900000000300, 901, 'HQ-002', '別品')")
        Move("sitzm", 1, 20240105, 4900000000300L, 0, 5)

        ' Criteria as the criteria form leaves them: brand not used, item number HQ-001 to HQ-001.
        gudt項目Data(1).mintFlag = 1
        gudt項目Data(8).mintFlag = 0
        gudt項目Data(16).mintFlag = 1
        gudt項目Data(16).mintToTxtFlag = 1
        gFrmプリント範囲.txt店舗From.Text = "0"
        gFrmプリント範囲.txt店舗To.Text = "99999"
        gFrmプリント範囲.txt品番From.Text = "HQ-001"
        gFrmプリント範囲.txt品番to.Text = "HQ-001"
        gintS_Date = 0
        gintE_Date = DATE_E
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        subDelete()
        gintIni会社 = mintKaisya
        gintIni処理店舗 = mint処理店舗
        gudt項目Data = mudt項目
        mcnn.Close()
    End Sub

    Private Sub Exec(ByVal strSQL As String, ByVal ParamArray objVal() As Object)
        Dim cmd As New OracleClient.OracleCommand(strSQL, mcnn)
        Dim strNm() As String = {"jan", "c", "s", "cn", "sn"}
        cmd.Parameters.AddWithValue("k", KAISYA)
        For i As Integer = 0 To objVal.Length - 1
            cmd.Parameters.AddWithValue(strNm(i), objVal(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub Move(ByVal strTbl As String, ByVal t As Integer, ByVal d As Integer, ByVal jan As Long, ByVal kb As Integer, ByVal n As Integer)
        Dim cmd As New OracleClient.OracleCommand("INSERT INTO " & strTbl & " (kaisya, tenpo, hiduke, jan, kubun, kosu) VALUES (:k, :t, :d, :jan, :kb, :n)", mcnn)
        cmd.Parameters.AddWithValue("k", KAISYA)
        cmd.Parameters.AddWithValue("t", t)
        cmd.Parameters.AddWithValue("d", d)
        cmd.Parameters.AddWithValue("jan", jan)
        cmd.Parameters.AddWithValue("kb", kb)
        cmd.Parameters.AddWithValue("n", n)
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub subDelete()
        For Each strTbl As String In mstrTables
            Dim cmd As New OracleClient.OracleCommand("DELETE FROM " & strTbl & " WHERE kaisya = :k", mcnn)
            cmd.Parameters.AddWithValue("k", KAISYA)
            cmd.ExecuteNonQuery()
        Next
    End Sub

    ' Runs one private step of the host form.
    Private Function RunStep(ByVal strName As String) As Object
        Return GetType(mFrmSK2415).GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mfrm, Nothing)
    End Function

    <Fact>
    Public Sub TanakanStep_TicksStoresAndItemNumber_GivesStoreJanColumns()
        ' Store free selection: stores 1, 2, 3 listed, 1 and 3 ticked.
        gudt項目Data(1).mintFlag = 10
        With gFrmプリント範囲.gFrm店舗選択
            .mudtTENPO_SET = New Frm店舗選択.TENPO_SET(2) {}
            For i As Integer = 0 To 2
                .mudtTENPO_SET(i).intCd = i + 1
                .mudtTENPO_SET(i).blnTSEL = (i <> 1)
            Next
            .mintTenpo_Max = 3
        End With
        gdtbWORK = New DataTable

        Assert.True(CBool(RunStep("FncTANAKAN_Data_Set")))

        Assert.Contains("IN (", gFrm集計明細.mstrSQL_Where)
        Dim lst = gdtbWORK.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("GTENPO"))).ToList()
        Assert.Equal({1, 3}, lst)
        For Each r As DataRow In gdtbWORK.Rows
            Assert.Equal("HQ-001", CStr(r("GHINBAN")))
            Assert.Equal(4, CInt(r("TENPOJAN_COUNT")))
            Assert.Equal("HQ-001", CStr(r("TENPOJAN_HINBAN")))
            Assert.Equal("テスト品", CStr(r("TENPOJAN_NAME")))
            Assert.Equal(5000D, CDec(r("TENPOJAN_URKEI")))
            Assert.Equal(2500D, CDec(r("TENPOJAN_DKEI")))
            ' first purchase of store t is 2024/01/(02 + t)
            Assert.Equal(20240102 + CInt(r("GTENPO")), CInt(r("TENPOJAN_UKEI_S")))
        Next
    End Sub

    <Fact>
    Public Sub StockLossAndPurchaseSalesSteps_FillStoreTable()
        gintColorSize_Type = 1
        gdtb店別 = New DataTable
        RunStep("sub店別DataTable_Set")
        gdtbWORK = New DataTable
        Assert.True(CBool(RunStep("FncTANAKAN_Data_Set")))      ' sets the criteria, as F12 does

        ' Stock: 仕入 - 返品 + 移動入 - 移動出 - 売上(全) + 外売上 (11 at -1) + 調整, up to the date.
        Assert.True(CBool(RunStep("Fnc部門在庫_Get")))
        Assert.Equal(12, gdtb店別.Rows.Count)
        Check(Function(t, k) (10 * t + k) - 1 + 2 - 1 - (t + 1) + 1 - 1, "ZAIKO")

        ' Setting 359 at 1: the stock-take loss up to the date joins the stock.
        Assert.True(CBool(RunStep("Fnc棚卸ロス取得")))
        Check(Function(t, k) (10 * t + k) - 1 + 2 - 1 - (t + 1) + 1 - 1 - 2, "ZAIKO")

        ' Purchases (kubun 0) and all sales from 0 to the date.
        Assert.True(CBool(RunStep("Fnc部門仕入売上_Get_店別")))
        Assert.Equal(12, gdtb店別.Rows.Count)
        Check(Function(t, k) 10 * t + k, "SIIRE")
        Check(Function(t, k) t + 1, "URIAGE")
        Assert.False(gFrm集計明細.gblnCancel)
    End Sub

    Private Sub Check(ByVal fnc As Func(Of Integer, Integer, Integer), ByVal strCol As String)
        For t As Integer = 1 To 3
            For k As Integer = 0 To 3
                Dim row As DataRow = gdtb店別.Rows.Find(New Object() {901, "HQ-001", 10 + 10 * (k \ 2), 1 + k Mod 2, "", "", t})
                Assert.NotNull(row)
                Assert.Equal(CDec(fnc(t, k)), CDec(row(strCol)))
            Next
        Next
    End Sub

End Class
