Imports System.IO
Imports System.Text

' The common code against the database loaded by scripts/db.sh, connected by the shipped INI.
Public Class CommonTests

    ''' <summary>
    ''' Encodes the expected text so the tests can compare the exact bytes the program wrote, where
    ''' one full-width character is two bytes.
    ''' </summary>
    Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ' The folder of this dll (the runner's -noappdomain leaves BaseDirectory at the runner).
    Private Shared ReadOnly mstrDLL_PATH As String = Path.GetDirectoryName(GetType(CommonTests).Assembly.Location)

    ''' <summary>
    ''' Creates the shared clsCommDB on first use and points its path at the dll folder. The common
    ''' start must succeed and runs on every call. The connection is opened only when it is not
    ''' already open, so later tests reuse it. The name-master object is then given that same
    ''' connection, so this must be called before any database step.
    ''' </summary>
    Private Shared Sub subDB_Open()
        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB
        gobjCommDB.mstrPATH = mstrDLL_PATH
        Assert.True(gobjCommDB.pfc共通開始(Nothing))
        If gobjCommDB.mcnnMate.State <> ConnectionState.Open Then Assert.True(gobjCommDB.pfcDBOpen())
        If gobjSname Is Nothing Then gobjSname = New clsSNAME
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
    End Sub

    ''' <summary>
    ''' Runs a statement without parameters on the shared connection; subDB_Open must have run
    ''' first.
    ''' </summary>
    Private Shared Sub subSQL(ByVal strSQL As String)
        Dim cmd As New OracleClient.OracleCommand(strSQL, gobjCommDB.mcnnMate)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Puts company 1 and the two keys into slot 0 of the name record array and returns the lookup
    ''' result. The caller reads the found row's fields back from that same slot 0.
    ''' </summary>
    Private Shared Function fncSname(ByVal intMain As Integer, ByVal lngSub As Long) As Boolean
        With gobjSname
            .mudtSNAME(0).mintKAISYA = 1
            .mudtSNAME(0).mintMAIN = intMain
            .mudtSNAME(0).mlngSUB = lngSub
            Return .fncその他名_get()
        End With
    End Function

    ' The settings rows that mFrmSK2415_Load reads: colour 49 and size 50 at 0 give mode 1,
    ' 55 (store choice) and 399 (print skip) are on.
    <Theory>
    <InlineData(40, 0)>
    <InlineData(49, 0)>
    <InlineData(50, 0)>
    <InlineData(55, 1)>
    <InlineData(359, 0)>
    <InlineData(399, 1)>
    Public Sub SettingsRowsAreShipped(ByVal lngSub As Long, ByVal intValue As Integer)
        subDB_Open()
        Assert.True(fncSname(999, lngSub))
        ' The expected Integer is converted to Decimal so both arguments have the type of
        ' mdecVALUE1; for example InlineData(55, 1) expects 1D.
        Assert.Equal(CDec(intValue), gobjSname.mudtSNAME(0).mdecVALUE1)
    End Sub

    <Fact>
    Public Sub NameLookupsReadTheNameMaster()
        subDB_Open()
        ' Deleting first keeps the insert from clashing with a row left behind by an interrupted
        ' run.
        subSQL("DELETE FROM sname WHERE kaisya = 1 AND main = 8 AND sub = 990001")
        subSQL("INSERT INTO sname (kaisya, main, sub, nm, value1) VALUES (1, 8, 990001, 'テスト赤', 1)")
        Try
            Assert.True(fncSname(8, 990001))
            Assert.Equal("テスト赤", gobjSname.mudtSNAME(0).mstrNM)
            Assert.Equal(1D, gobjSname.mudtSNAME(0).mdecVALUE1)
            ' A sub key that has no row makes the lookup return False.
            Assert.False(fncSname(8, 990002))

            ' The table as subMF_Index_Get_SName builds it.
            gdtbsname = New DataTable
            ' The composite key MAIN+SUB is set before NM is added, so NM stays an ordinary
            ' column.
            Dim work(1) As DataColumn
            work(0) = gdtbsname.Columns.Add("MAIN", GetType(Int32))
            work(1) = gdtbsname.Columns.Add("SUB", GetType(Int64))
            gdtbsname.PrimaryKey = work
            gdtbsname.Columns.Add("NM", GetType(String))
            ' Company 1 is the company of the row inserted above.
            gobjSname.mintKaisya = 1
            Assert.True(gobjSname.fncSQL_DataTable_Index_Get(gdtbsname))
            Assert.Equal("テスト赤", gFncSNAME_Nm_Get(8, 990001))
            ' A missing key yields an empty string, not an exception.
            Assert.Equal("", gFncSNAME_Nm_Get(8, 990002))
        Finally
            ' Runs even when an assertion fails, so the test row never stays in the master.
            subSQL("DELETE FROM sname WHERE kaisya = 1 AND main = 8 AND sub = 990001")
        End Try
    End Sub

    <Fact>
    Public Sub MessagesComeFromTheMsgTable()
        subDB_Open()
        ' Message 15/15 is the no-matching-data text; the same text is read as message 15 in the
        ' session test.
        Assert.True(gobjCommDB.FncGET_MSG(15, 15))
        Assert.Equal("該当するデータがありません。", gobjCommDB.mstrMsg_1)
        ' An unknown message number returns False and also clears mstrMsg_1.
        Assert.False(gobjCommDB.FncGET_MSG(9999, 9999))
        Assert.Equal("", gobjCommDB.mstrMsg_1)
    End Sub

    ''' <summary>
    ''' Builds a fresh clsCommDB with its own folder and file name. It swaps the save dialog for a
    ''' lambda that checks the initial folder, picks the file and returns the given result. It then
    ''' runs pfcCSV_Write_Main and returns the object, so the caller can read the status and path.
    ''' </summary>
    Private Shared Function fncCSV_Main(ByVal strDir As String, ByVal dlgResult As DialogResult) As clsCommDB
        Dim objDB As New clsCommDB
        objDB.mstrPATH = strDir
        objDB.mstrCSV_Write_Path = strDir
        objDB.mstrCSV_Write_Name = "テスト_SK2415.csv"
        objDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        objDB.mstrCSV_Write_Filter_Chk = ".CSV"
        ' The assert inside runs only if pfcCSV_Write_Main actually calls this hook.
        objDB.mfncCSV_Dialog = Function(dlg)
                                   Assert.Equal(strDir, dlg.InitialDirectory)
                                   dlg.FileName = Path.Combine(strDir, "テスト_SK2415.csv")
                                   Return dlgResult
                               End Function
        objDB.pfcCSV_Write_Main()
        Return objDB
    End Function

    <Fact>
    Public Sub CsvWriteStatusesAndShiftJisLines()
        ' A new GUID in "N" form (32 hex digits, no dashes) gives each run its own empty folder.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "sk2415_csv_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Dim strFile As String = Path.Combine(strDir, "テスト_SK2415.csv")
        Try
            ' A cancelled dialog gives status 2.
            Assert.Equal(2, fncCSV_Main(strDir, DialogResult.Cancel).mintCSV_Write_Status)

            Dim objDB As clsCommDB = fncCSV_Main(strDir, DialogResult.OK)
            Assert.Equal(0, objDB.mintCSV_Write_Status)
            Assert.Equal(strFile, objDB.mstrCSV_Write_File_Name)
            Assert.Equal(strDir, objDB.mstrCSV_Write_Path)

            Assert.True(objDB.pfcCSV_Write_Item("SK2415", False, "見出し,１"))
            Assert.True(objDB.pfcCSV_Write_Item("SK2415", True, "明細,２"))
            ' The first call (False) starts the file and the second (True) appends. Each line ends
            ' in CRLF and is encoded in Shift_JIS.
            Assert.Equal(Shift_JIS.GetBytes("見出し,１" & vbCrLf & "明細,２" & vbCrLf), File.ReadAllBytes(strFile))
            ' False starts the file anew.
            Assert.True(objDB.pfcCSV_Write_Item("SK2415", False, "新"))
            Assert.Equal(Shift_JIS.GetBytes("新" & vbCrLf), File.ReadAllBytes(strFile))

            ' While the file is held open with FileShare.None, the main step reports status 1.
            Using fs As New FileStream(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Assert.Equal(1, fncCSV_Main(strDir, DialogResult.OK).mintCSV_Write_Status)
            End Using
        Finally
            ' A recursive delete removes the folder and the CSV. By this point the Using block has
            ' already closed the stream.
            Directory.Delete(strDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub TanakanWritesTheWorkCsv()
        ' The work CSV is written under the WORK folder of gstrAPL_PATH. File.Delete ignores a
        ' missing file but throws if that folder is absent, so WORK must already exist beside the
        ' dll.
        gstrAPL_PATH = mstrDLL_PATH
        ' The name carries company, store and TNMTNO as set below: 1, 2, 3 give SK5998_1_2_3.csv.
        Dim strFile As String = Path.Combine(gstrAPL_PATH, "WORK", "SK5998_1_2_3.csv")
        File.Delete(strFile)
        Dim dt As New DataTable
        dt.Columns.Add("GTENPO", GetType(Integer))
        dt.Columns.Add("GHINBAN", GetType(String))
        dt.Rows.Add(5, "AB,1")
        Dim obj As New clsTANAKAN_SUB.mclsTANAKAN_SUB
        obj.mintKAISYA = 1
        obj.mintTENPO = 2
        obj.mintTNMTNO = 3
        Assert.True(obj.fncTANAKAN_SK5998_SET(dt))
        ' The first line holds the column names. The value "AB,1" contains a comma, so it is
        ' written in double quotes.
        Assert.Equal({"GTENPO,GHINBAN", "5,""AB,1"""}, File.ReadAllLines(strFile, Shift_JIS))
    End Sub

End Class
