Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' 共通初期設定ファイル（INI\初期設定.xml）の内容。XmlSerializer で Shift_JIS の XML に読み書きする。
''' </summary>
Public Structure Xml初期設定
    Public Xml会社 As Integer
    Public Xml店舗 As Integer
    Public Xml名称 As String
    Public Xml端末 As Integer
    Public Xml端末名称 As String
    Public Xml担当者 As String
    Public Xml複数起動 As Integer
    Public Xmlオラクル As String                 ' 接続文字列
    Public XmlCSV_READ_PATH As String
    Public XmlCSV_READ_PATHLast As String
    Public XmlCSV_READ_Last As Integer
    Public XmlCSV_WRITE_PATH As String
    Public XmlCSV_WRITE_PATHLast As String
    Public XmlCSV_WRITE_Last As Integer
    Public XmlEXCEL_PATH As String
    Public XmlPDF_PATH As String
    Public XmlLOG_PATH As String
    Public XmlLOG As String
    Public Xml端末Level As Integer
    Public Xml担当Level As Integer
    Public XmlメンテMode As Integer
    Public Xml実行チェック As Boolean
    Public XmlSuperPassWord As Integer
    Public XmlPrintNo As Integer
    Public Xml検索 As Integer
    Public Xml処理店舗 As Integer
    Public Xmlプリンター As String
    Public Xml週開始曜日 As Integer
    Public Xml下代表示 As Integer
    Public XmlTotalPage As Integer
End Structure

''' <summary>
''' 共通処理：初期設定ファイル、ＤＢ接続、システム日付、メッセージ、ＣＳＶ書出し
''' </summary>
Public Class clsCommDB

    ''' <summary>
    ''' One connection is created with the instance and reused. pfcDBOpen points it at the settings'
    ''' connection string and opens it, and pfcGetSysdate and FncGET_MSG query on it, so pfcDBOpen
    ''' must succeed before those calls.
    ''' </summary>
    Public mcnnMate As OracleClient.OracleConnection = New OracleClient.OracleConnection
    ''' <summary>
    ''' Base folder. The settings file is INI\初期設定.xml below it, and relative CSV folders and
    ''' relative chosen file names are joined to it.
    ''' </summary>
    Public mstrPATH As String = ""
    ''' <summary>
    ''' pfc共通開始 fills this and psb共通終了 writes it back. A failed read leaves the previous value in
    ''' place.
    ''' </summary>
    Public Xml初期設定 As Xml初期設定

    ''' <summary>
    ''' Set by pfcGetSysdate through CInt of the to_char text. A time of 09:30:05 arrives as
    ''' "093005" and is stored as 93005, so the leading zero of the hour is lost.
    ''' </summary>
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    ''' <summary>
    ''' FncGET_MSG clears this first, so it is "" whenever that call returns False.
    ''' </summary>
    Public mstrMsg_1 As String = ""

    ' 印刷連番（印刷のたびに 1～999 で進める）
    Public mintPrintSEQ_999 As Integer

    ' ＣＳＶ書出し
    Public mstrCSV_Write_Title As String = ""
    Public mstrCSV_Write_Path As String = ""
    Public mstrCSV_Write_Name As String = ""
    Public mstrCSV_Write_Filter As String = ""
    Public mstrCSV_Write_Filter_Chk As String = ""
    Public mstrCSV_Write_File_Name As String = ""
    Public mintCSV_Write_Status As Integer          ' 0:OK 1:使用中 2:キャンセル 9:エラー
    ''' <summary>
    ''' Called with the fully set-up dialog. Any result other than OK counts as cancel (status 2).
    ''' Replacing the delegate lets a caller supply the result and FileName without showing a
    ''' window.
    ''' </summary>
    Public mfncCSV_Dialog As Func(Of SaveFileDialog, DialogResult) = Function(dlg) dlg.ShowDialog()

    ''' <summary>
    ''' The same encoding is used for the settings XML and for every CSV line written by
    ''' pfcCSV_Write_Item.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Built once per instance and shared by the read in pfc共通開始 and the write in psb共通終了.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(Xml初期設定))

    Private Function fnc初期設定_File() As String
        Return Path.Combine(mstrPATH, "INI", "初期設定.xml")
    End Function

    ''' <summary>
    ''' 共通開始：初期設定ファイルを読む。読めなければ False。
    ''' </summary>
    Public Function pfc共通開始(ByVal objPara As Object) As Boolean
        ' Any failure, such as a missing file or malformed XML, gives False and leaves Xml初期設定
        ' unchanged, because the assignment happens only after Deserialize returns.
        Try
            Using sr As New StreamReader(fnc初期設定_File(), Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(sr), Xml初期設定)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 共通終了：初期設定ファイルを書き戻す。
    ''' </summary>
    Public Sub psb共通終了()
        Try
            ' Append False replaces the whole file. The empty Catch means a failed write passes
            ' silently and the caller gets no result.
            Using sw As New StreamWriter(fnc初期設定_File(), False, Shift_JIS)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ＤＢオープン（Xmlオラクル の接続文字列）。接続できなければ False。
    ''' </summary>
    Public Function pfcDBOpen() As Boolean
        Try
            ' The connection is closed before its connection string is changed, so a second call
            ' reopens it with the current Xmlオラクル value.
            If mcnnMate.State <> ConnectionState.Closed Then mcnnMate.Close()
            mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' データベースの日付・時刻を mintSYSDATE（yyyymmdd）・mintSYSDATE_Time（hhmmss）へ。
    ''' </summary>
    Public Function pfcGetSysdate() As Boolean
        ' ExecuteReader sits outside the Try, so a closed connection or a failed query raises an
        ' exception to the caller instead of returning False.
        Dim cmd As New OracleClient.OracleCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
        Dim drd As OracleClient.OracleDataReader = cmd.ExecuteReader()
        Try
            If drd.Read() Then
                mintSYSDATE = CInt(drd(0))
                mintSYSDATE_Time = CInt(drd(1))
                Return True
            End If
            Return False
        Finally
            ' Runs on both return paths, so the reader never stays open on the shared connection.
            drd.Close()
        End Try
    End Function

    ''' <summary>
    ''' メッセージ取得：msg の番号 From～To の先頭を mstrMsg_1 へ。有れば True。
    ''' </summary>
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        mstrMsg_1 = ""
        Try
            ' The rows are ordered by no and only one row is read, so the result is the
            ' lowest-numbered message in the range. For example, From 10 To 20 with rows 12 and 15
            ' returns the text of 12.
            Dim cmd As New OracleClient.OracleCommand("SELECT msg1 FROM msg WHERE kaisya = :kaisya AND no BETWEEN :nofrom AND :noto ORDER BY no", mcnnMate)
            cmd.Parameters.AddWithValue(":kaisya", Xml初期設定.Xml会社)
            cmd.Parameters.AddWithValue(":nofrom", intFrom)
            cmd.Parameters.AddWithValue(":noto", intTo)
            Dim drd As OracleClient.OracleDataReader = cmd.ExecuteReader()
            Try
                If drd.Read() Then
                    ' A NULL msg1 makes CStr throw. The outer Catch then returns False and
                    ' mstrMsg_1 stays "".
                    mstrMsg_1 = CStr(drd("msg1"))
                    Return True
                End If
            Finally
                drd.Close()
            End Try
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' 書出しファイル選択：mintCSV_Write_Status 0:書込可 1:使用中 2:キャンセル 9:エラー。
    ''' mstrCSV_Write_File_Name（フルパス）、mstrCSV_Write_Path（そのフォルダ）を返す。
    ''' </summary>
    Public Sub pfcCSV_Write_Main()
        Dim dlg As New SaveFileDialog
        Dim blnExists As Boolean
        Dim strDir As String

        ' Cleared so that a cancel leaves no file name from an earlier call.
        mstrCSV_Write_File_Name = ""
        Try
            dlg.Title = mstrCSV_Write_Title
            ' 相対パスは実行フォルダから。無ければ作る
            strDir = mstrCSV_Write_Path
            If strDir <> "" Then
                ' A relative folder such as "CSV" becomes BASE\CSV, where BASE is mstrPATH.
                ' CreateDirectory does nothing if the folder already exists.
                If Not Path.IsPathRooted(strDir) Then strDir = Path.Combine(mstrPATH, strDir)
                Directory.CreateDirectory(strDir)
                dlg.InitialDirectory = strDir
            End If
            dlg.FileName = mstrCSV_Write_Name
            dlg.Filter = mstrCSV_Write_Filter
            dlg.OverwritePrompt = True
            If mfncCSV_Dialog(dlg) <> DialogResult.OK Then
                mintCSV_Write_Status = 2
                Return
            End If

            mstrCSV_Write_File_Name = dlg.FileName
            If Not Path.IsPathRooted(mstrCSV_Write_File_Name) Then
                ' A relative name returned by the dialog is joined to the start folder, or to
                ' mstrPATH when no folder was given.
                mstrCSV_Write_File_Name = Path.Combine(If(strDir <> "", strDir, mstrPATH), mstrCSV_Write_File_Name)
            End If
            ' The extension check ignores case. With Filter_Chk ".CSV", the name "data" becomes
            ' "data.csv", while "DATA.Csv" is left as it is.
            If mstrCSV_Write_Filter_Chk <> "" AndAlso
               Not mstrCSV_Write_File_Name.ToUpper().EndsWith(mstrCSV_Write_Filter_Chk.ToUpper()) Then
                mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk.ToLower()
            End If
            ' Stored back so the next call opens the dialog in the folder the user last chose.
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)

            ' 書込みできるか（他で開いていないか）確認する
            blnExists = File.Exists(mstrCSV_Write_File_Name)
            Try
                ' An exclusive open (FileShare.None) fails while another program holds the file.
                ' OpenOrCreate does not truncate, so an existing file's content is untouched.
                Using fs As New FileStream(mstrCSV_Write_File_Name, FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
                End Using
                If blnExists = False Then File.Delete(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
            Catch ex As IOException When TypeOf ex IsNot DirectoryNotFoundException
                mintCSV_Write_Status = 1
            Catch ex As UnauthorizedAccessException
                mintCSV_Write_Status = 1
            End Try
        Catch ex As Exception
            mintCSV_Write_Status = 9
        Finally
            dlg.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' ＣＳＶ１行書出し（Shift_JIS）。blnAppend False で新しく書き始める。書けたら True。
    ''' </summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
        Try
            ' A call with blnAppend False truncates or creates the file, and later calls with True
            ' add lines. Each call opens and closes the file by itself. The target is the name set
            ' by pfcCSV_Write_Main, so that call must end with status 0 first.
            Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                ' Forces CRLF line ends no matter what the platform default is.
                sw.NewLine = vbCrLf
                sw.WriteLine(strData)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
