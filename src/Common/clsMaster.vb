Option Strict Off
Option Explicit On

''' <summary>
''' マスター共通：接続と会社コードを持つ。gobjDbnri などはこのまま使う。
''' </summary>
Public Class clsMaster

    ''' <summary>
    ''' Not created here. The caller must assign an open connection before any query, because the
    ''' commands use it as they find it.
    ''' </summary>
    Public mcnnMate As OracleClient.OracleConnection
    Public mobjcommDB As clsCommDB
    ''' <summary>
    ''' Bound as :kaisya into every command made by fncCommand.
    ''' </summary>
    Public mintKAISYA As Integer

    ''' <summary>
    ''' Only :kaisya is added here. Subclasses add their own parameters to the returned command
    ''' afterwards. The clsSNAME and clsSYSTM readers instead build their commands themselves and
    ''' take the company from their structure, not from mintKAISYA.
    ''' </summary>
    Protected Function fncCommand(ByVal strSQL As String) As OracleClient.OracleCommand
        Dim cmd As New OracleClient.OracleCommand(strSQL, mcnnMate)
        cmd.Parameters.AddWithValue(":kaisya", mintKAISYA)
        Return cmd
    End Function

End Class

''' <summary>
''' 店舗マスター（tenpo）
''' </summary>
Public Class clsTENPO
    Inherits clsMaster

    ''' <summary>
    ''' dt に CD（Integer）・NM（String）を店舗コード順に入れる。行が有れば True。
    ''' </summary>
    Public Function fncSQL_DataTable_Index_Get(ByVal dt As DataTable) As Boolean
        ' Fill adds to the rows already in dt and creates the CD and NM columns if dt has none, so
        ' the caller clears dt for a fresh list. The result is True only when at least one row was
        ' read.
        Dim cmd As OracleClient.OracleCommand = fncCommand("SELECT cd AS ""CD"", nm AS ""NM"" FROM tenpo WHERE kaisya = :kaisya ORDER BY cd")
        Return New OracleClient.OracleDataAdapter(cmd).Fill(dt) > 0
    End Function

    ''' <summary>
    ''' 呼び出し側の表（CD Int32 主キー、BUKACD String）に店舗コードと部課コードを入れる。
    ''' </summary>
    Public Function FncBUKA_DataTable_Get(ByVal dt As DataTable) As Boolean
        ' Because the caller's table has CD as its primary key, Fill updates a row with an
        ' existing CD instead of adding a duplicate.
        Dim cmd As OracleClient.OracleCommand = fncCommand("SELECT cd AS ""CD"", bukacd AS ""BUKACD"" FROM tenpo WHERE kaisya = :kaisya ORDER BY cd")
        Return New OracleClient.OracleDataAdapter(cmd).Fill(dt) > 0
    End Function

End Class

''' <summary>
''' 名称マスター（sname）
''' </summary>
Public Class clsSNAME
    Inherits clsMaster

    ''' <summary>
    ''' Serves as a parameter block: KAISYA, MAIN and SUB go in, and NM and VALUE1 come out of
    ''' fncその他名_get.
    ''' </summary>
    Public Structure SNAME
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mstrNM As String
        Public mdecVALUE1 As Decimal
    End Structure

    ''' <summary>
    ''' A one-element array, and only index 0 is used. When no row is found, NM and VALUE1 keep
    ''' their earlier values.
    ''' </summary>
    Public mudtSNAME(0) As SNAME

    ''' <summary>
    ''' KAISYA・MAIN・SUB の１行を mudtSNAME(0) へ。有れば True。
    ''' </summary>
    Public Function fncその他名_get() As Boolean
        Dim cmd As New OracleClient.OracleCommand("SELECT nm, value1 FROM sname WHERE kaisya = :kaisya AND main = :main AND sub = :sub", mcnnMate)
        cmd.Parameters.AddWithValue(":kaisya", mudtSNAME(0).mintKAISYA)
        cmd.Parameters.AddWithValue(":main", mudtSNAME(0).mintMAIN)
        cmd.Parameters.AddWithValue(":sub", mudtSNAME(0).mlngSUB)
        Dim drd As OracleClient.OracleDataReader = cmd.ExecuteReader()
        Try
            If drd.Read() Then
                ' GetString and GetDecimal throw on NULL columns. Nothing here catches that, so
                ' the exception reaches the caller after the reader is closed.
                mudtSNAME(0).mstrNM = drd.GetString(0)
                mudtSNAME(0).mdecVALUE1 = drd.GetDecimal(1)
                Return True
            End If
        Finally
            drd.Close()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' 呼び出し側の表（MAIN Int32・SUB Int64 主キー、NM String）に会社の全行を入れる。
    ''' </summary>
    Public Function fncSQL_DataTable_Index_Get(ByVal dt As DataTable) As Boolean
        ' The columns MAIN and SUB are the key that gFncSNAME_Nm_Get passes to Rows.Find, so the
        ' table filled here needs them as its primary key, in that order.
        Dim cmd As OracleClient.OracleCommand = fncCommand("SELECT main AS ""MAIN"", sub AS ""SUB"", nm AS ""NM"" FROM sname WHERE kaisya = :kaisya ORDER BY main, sub")
        Return New OracleClient.OracleDataAdapter(cmd).Fill(dt) > 0
    End Function

End Class

''' <summary>
''' システムマスター（systm）：期首・締日
''' </summary>
Public Class clsSYSTM
    Inherits clsMaster

    Public Structure SYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public mudtSYSTM(0) As SYSTM

    ''' <summary>
    ''' Resets every field, mintKAISYA included, so the company must be set again before
    ''' fncシステム_get.
    ''' </summary>
    Public Sub subシステム_Clear_All()
        mudtSYSTM(0) = New SYSTM
    End Sub

    Public Function fncシステム_get() As Boolean
        ' Only the first row returned for the company is read.
        Dim cmd As New OracleClient.OracleCommand("SELECT hajime, sime FROM systm WHERE kaisya = :kaisya", mcnnMate)
        cmd.Parameters.AddWithValue(":kaisya", mudtSYSTM(0).mintKAISYA)
        Dim drd As OracleClient.OracleDataReader = cmd.ExecuteReader()
        Try
            If drd.Read() Then
                mudtSYSTM(0).mintHAJIME = drd.GetInt32(0)
                mudtSYSTM(0).mintSIME = drd.GetInt32(1)
                Return True
            End If
        Finally
            drd.Close()
        End Try
        Return False
    End Function

End Class

''' <summary>
''' ブランドマスター（maker）
''' </summary>
Public Class clsMAKER
    Inherits clsMaster

    ''' <summary>
    ''' ブランド名。無ければ ""。
    ''' </summary>
    Public Function fncMaker_Nm_Get(ByVal intMaker As Integer) As String
        Dim cmd As OracleClient.OracleCommand = fncCommand("SELECT nm FROM maker WHERE kaisya = :kaisya AND cd = :cd")
        cmd.Parameters.AddWithValue(":cd", intMaker)
        ' ExecuteScalar gives Nothing when there is no row and DBNull when nm is NULL. Both cases
        ' return "".
        Dim obj As Object = cmd.ExecuteScalar()
        If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
        Return CStr(obj)
    End Function

End Class

''' <summary>
''' 品番（syohn の品名）
''' </summary>
Public Class clsHINBAN
    Inherits clsMaster

    ''' <summary>
    ''' ブランド・品番の先頭ＪＡＮの品名。無ければ ""。
    ''' </summary>
    Public Function fncHinban_Nm_Get(ByVal intMaker As Integer, ByVal strHINBAN As String) As String
        ' The rows are ordered by jan, so when several JAN rows share a brand and 品番, the name of
        ' the lowest jan is returned.
        Dim cmd As OracleClient.OracleCommand = fncCommand("SELECT name FROM syohn WHERE kaisya = :kaisya AND maker = :maker AND hinban = :hinban ORDER BY jan LIMIT 1")
        cmd.Parameters.AddWithValue(":maker", intMaker)
        ' Nothing is replaced by "" so the parameter always has a value.
        cmd.Parameters.AddWithValue(":hinban", If(strHINBAN, ""))
        Dim obj As Object = cmd.ExecuteScalar()
        If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
        Return CStr(obj)
    End Function

End Class
