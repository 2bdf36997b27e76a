' Hosts a stock inquiry by item number, store, color and size. On Load it opens or adopts the
' shared Oracle connection, hands it and gobjCommDB to every master object and sub-form, reads
' company switches from the name master, loads the screen definition XML (writing a default one
' when it is missing) and builds the in-memory DataTables. On Shown it configures gFrmプリント範囲,
' subscribes to its events and shows it modally, closing itself when that dialog ends. F12 there
' (code 12 in gFrmプリント範囲_Out) checks maker and item number, then Fncデータ取得実行 runs a chain of modal
' gFrm集計明細 queries, merging their rows into gdtb店別 and gdtbHINBAN before sorting and showing
' gFrm店舗別在庫. State is shared through module-level globals, and gintColorSize_Type, fixed at Load,
' decides the grouping parameters, the gdtb店別 key and the sort order alike, so those three places
' must change together.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Public Class mFrmSK2415

    ''' <summary>
    ''' Relative path of the screen definition; subXml_画面定義_Read prefixes it with gstrAPL_PATH, and
    ''' Shown passes this same relative value to gFrmプリント範囲.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK2415_品番店舗別在庫.xml"

    '***************************************
    ' 画面定義
    '***************************************
    '---------------------------------------
    ' メモリーへ展開
    '---------------------------------------
    ' 項目定義
    Private mstrXml画面定義_File As String         ' 画面定義ファイルのパス
    ''' <summary>
    ''' Used for both the read and the write of the definition XML, so a file written by
    ''' subXML_NoFile is read back with the same encoding.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the deserialized definition. Every field except Xml名称 is a comma-separated record that
    ''' subXml_to_項目Data splits and copies into the global item, check box, radio and header arrays.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' One serializer for XmlData serves both Deserialize in subXml_画面定義_Read and Serialize in
    ''' subXML_NoFile.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(XmlData))

    ' XML定義用(Tagにて処理方法を指示）※保存と復元で使用
    Public Structure XmlData
        ''' <summary>
        ''' XmlSerializer maps each public field to an element of the same name, so a renamed field
        ''' is no longer read from existing definition files. The item fields map to gudt項目Data
        ''' indexes in declaration order, Xmlタイトル to 0 through Xml年月日４ to 23, as fixed in
        ''' subXml_to_項目Data.
        ''' </summary>
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String

        ''' <summary>
        ''' Check box and radio records share one layout: element 1 use flag, 2 group caption, 3 to
        ''' 6 X, Y, width and height, then six groups of flag, X, Y and caption starting at element
        ''' 7.
        ''' </summary>
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String

        ''' <summary>
        ''' Report header records: elements 1 to 30 become mstrHeaderNm1 to 30; element 0 is
        ''' skipped.
        ''' </summary>
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        ''' <summary>
        ''' When not blank, it is shown in header slot 11 of the print-range form; it is copied to
        ''' gstrPrinterNm in every case.
        ''' </summary>
        Public Xmlプリンター As String

    End Structure

    ''' <summary>
    ''' Set to the row count of gdtb店別 at the end of Fncデータ取得実行; zero there means no data and the
    ''' result form is not shown.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0                   '処理ＩＮ件数
    Private mdecRec_Cnt_M As Decimal = 0                 '前方品番処理数カウント
    Private mdecRec_Cnt_T As Decimal = 0                 'メモリーテーブル件数

    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    ''' <summary>
    ''' Raw command line captured in Load; subXml_to_項目Data splits it on commas into
    ''' gudtCommandData(1) to (5).
    ''' </summary>
    Private mstrCommand As String

    ''' <summary>
    ''' Last focus code passed to gFrmプリント範囲_Got; a repeat of the same code is ignored. Shown seeds
    ''' it with 102, so the first focus report of code 102 does not yet load the department list.
    ''' </summary>
    Private mintBakGot_e As Integer

    ''' <summary>
    ''' Each turns True after its free-selection list (department, maker, season) is loaded in
    ''' gFrmプリント範囲_Got; nothing shown resets them, so each list loads at most once per run.
    ''' </summary>
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False

    ''' <summary>
    ''' Created closed, so Load normally opens the connection through gobjCommDB and then replaces
    ''' this reference with gobjCommDB.mcnnMate.
    ''' </summary>
    Public mcnnMate As OracleClient.OracleConnection = New OracleClient.OracleConnection
    Public mtrnOracle As OracleClient.OracleTransaction
    Public mcmdMate As OracleClient.OracleCommand = New OracleClient.OracleCommand
    Public drdMate As OracleClient.OracleDataReader

    ''' <summary>
    ''' Row count of the item-level output of FncTANAKAN_Data_Set.
    ''' </summary>
    Public mintSyohn_Co As Integer

    ''' <summary>
    ''' True only when Load opened the connection itself; FormClosed closes gobjCommDB.mcnnMate only
    ''' in that case.
    ''' </summary>
    Private mblnDBOpen As Boolean

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment; Application.Run keeps the process alive
    ''' until this host form closes, which happens right after the print-range dialog ends.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        Application.Run(New mFrmSK2415)
    End Sub

    ''' <summary>
    ''' Writes the current 担当者 and level back into the common settings as zero-padded text (担当者 42
    ''' becomes 00042) along with the last CSV write path, and only then calls psb共通終了. It then
    ''' closes the connection if this form opened it and releases the global master objects; the two
    ''' shared dialogs are disposed before their references are cleared.
    ''' </summary>
    Private Sub mFrmSK2415_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")

        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        ' When Load adopted an already open connection (mblnDBOpen False), it is left open here.
        If mblnDBOpen = True Then gobjCommDB.mcnnMate.Close()

        gobjCommDB = Nothing

        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing
        gobjHinban = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細.Dispose()
        gFrm集計明細 = Nothing
        gFrmプリント範囲.Dispose()
        gFrmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' Runs once before Shown and prepares everything the print-range dialog and the fetch chain
    ''' rely on: common start-up, the shared connection, company switches, the screen definition and
    ''' the DataTable schemas. Either start-up failure shows a message and stops the process with
    ''' End, so every later step can assume an open connection.
    ''' </summary>
    Private Sub mFrmSK2415_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 共通の初期設定
        gstrVER = "Ver " + Me.ProductVersion
        ' Application folder; both the definition path and gobjCommDB's path are built from it.
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通ＤＢオープン処理
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' mcnnMate is still new and closed here unless something set it earlier, so the usual path
        ' opens through pfcDBOpen and adopts gobjCommDB's connection; the other path makes
        ' gobjCommDB use this form's open connection instead.
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every master object gets the same connection and, below, the same gobjCommDB, so all
        ' queries of this program run on one connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        ' The three sub-forms get the connection as well; only gFrmプリント範囲 also gets gobjCommDB
        ' below.
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' 初期設定関連
        gobjCommDB.pfcGetSysdate()
        ' Start date and time are taken from the result of the pfcGetSysdate call just above, so
        ' that call must come first.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '共通初期設定値受け渡し
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' These copy the common initial settings into globals; the company value set just above is
        ' the key for every name-master and system lookup that follows.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '色別サイズ出力フラグ
        gintCOLOR_Type = False
        ' gintCOLOR_Type was just set to False, which as an Integer under Option Strict Off is 0;
        ' it changes only when the name-master row for the company with MAIN 999 and SUB 49
        ' exists, taking its VALUE1. The same lookup with a different SUB follows for each switch
        ' below.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            If .fncその他名_get() = True Then
                gintCOLOR_Type = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        gintSIZE_Type = False
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            If .fncその他名_get() = True Then
                gintSIZE_Type = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        ' True only when VALUE1 of SUB 40 equals 1; it is handed to gFrm集計明細 in every fetch.
        gblnAllTenpoOnly = False
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() = True Then
                If CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                    gblnAllTenpoOnly = True
                End If
            End If
        End With

        'ロス計算区分
        gintZaikoFlag = 0
        ' VALUE1 of SUB 359 lands in gintZaikoFlag, which starts at 0; a value of 1 makes
        ' Fncデータ取得実行 add the Fnc棚卸ロス取得 step after the stock step.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 359
            If .fncその他名_get() = True Then
                gintZaikoFlag = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        'サイズ色出力指定
        If gintCOLOR_Type = 0 And gintSIZE_Type = 0 Then
            ' The two switches combine into one of four modes: color 0 size 0 gives 1, color 1
            ' size 0 gives 2, color 0 size 1 gives 3, both 1 gives 4. Modes 2 and 4 group color by
            ' name, modes 3 and 4 size by name (gPara基本 32 and 33 instead of 27 and 28). Any other
            ' switch value leaves gintColorSize_Type unchanged, and then no Case in the grouping,
            ' key or sort code matches.
            gintColorSize_Type = 1
        End If
        If gintCOLOR_Type = 1 And gintSIZE_Type = 0 Then
            gintColorSize_Type = 2
        End If
        If gintCOLOR_Type = 0 And gintSIZE_Type = 1 Then
            gintColorSize_Type = 3
        End If
        If gintCOLOR_Type = 1 And gintSIZE_Type = 1 Then
            gintColorSize_Type = 4
        End If
        '処理店舗指定
        With gobjSname
            ' VALUE1 of SUB 55 equal to 1 forces gintIni処理店舗 to 99999 and passes it to the
            ' print-range form. With 99999 the store range comes from the screen (see
            ' gFrmプリント範囲_Disp_New_Go and sub集計明細_共通項目作成_1 and _2); any other value fixes both ends
            ' of the store filter to that store.
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 55
            If .fncその他名_get() = True Then
                If CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                    gintIni処理店舗 = 99999
                    gFrmプリント範囲.intIn処理店舗 = gintIni処理店舗
                End If
            End If
        End With

        'プリントスキップ
        gblnPrint = False

        ' gblnPrint, just set to False, becomes True only when VALUE1 of SUB 399 equals 1.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 399
            If .fncその他名_get() = True Then
                If CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                    gblnPrint = True
                End If
            End If
        End With

        ' ｺﾏﾝﾄﾞﾗｲﾝ情報を取得
        mstrCommand = Command()

        ' XML 画面定義ファイル オープン
        Call subXml_画面定義_Read()

        ' システム情報取得
        gobjSystm.subシステム_Clear_All()
        ' The command line and the definition are read just above in that order, because
        ' definition parsing ends by splitting mstrCommand. 期首 and 締日 of the company read here are
        ' passed to gobj日付管理 at each fetch.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' These builders only add columns and keys; Fncデータ取得実行 later clears rows but keeps the
        ' schemas. Calling a builder a second time would throw, because DataColumnCollection.Add
        ' rejects an existing column name.
        Call SubMainDataTable_Set()                 'メインテーブル作成

        Call sub品番DataTable_Set()
        Call sub色別DataTable_Set()
        Call sub店別DataTable_Set()
        Call subHINBANDataTable_Set()

        'プリントデーターテーブル
        Call SubPrintDataTable_Set()

    End Sub

    ''' <summary>
    ''' Configures the shared gFrmプリント範囲 (events, definition arrays, header, function keys, default
    ''' radio choices) and then shows it modally; all real work happens in its event handlers while
    ''' that dialog is open.
    ''' </summary>
    Private Sub mFrmSK2415_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' The dialog's events call back into this form: Out carries the function key codes, Got
        ' the focus codes, and the others route into the handlers further down.
        With gFrmプリント範囲
            '共通処理イベント宣言
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            .mstr画面定義_File = mstr画面定義_File  '画面定義_Fileセット
            ' After each ReDim, the next line replaces the dialog's array with the global array
            ' itself, so both names refer to one array instance; changes made through either, such
            ' as the radio defaults set below, are seen by both.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data
            ' ヘッダー項目の識別キーを決定する
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd() 'タイトル
            ' フォームタイトル
            .Text = gstrPGMID & " " & Replace(Replace(gHeaderTitle, "　", ""), " ", "")
            '   「仮領域」CntHP
            .CntHP.mcntHP_Init()                                '初期化
            ' Header slots: 0 the title, which is Memo1 of item 0 with trailing padding removed
            ' (the caption above also drops every half-width and full-width space), 1 project
            ' name, 2 version, 3 to 8 label and value pairs for store, terminal and 担当者; slot 11
            ' is filled only when a printer is defined.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle            'ヘッダータイトル
            .CntHP.mcntHP_NAME(1) = gstrName                '起動時、project名
            .CntHP.mcntHP_NAME(2) = gstrVER                 '起動時、バージョン
            .CntHP.mcntHP_NAME(3) = "店舗番号:"             '起動時、お店の番号
            ' The ####0 pattern shows no leading zeros, so 7 stays 7; slot 8 is rewritten below
            ' with the 00000 pattern.
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")             '起動時、お店の番号
            .CntHP.mcntHP_NAME(5) = "端末番号:"             '起動時、端末番号
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")             '起動時、端末番号
            .CntHP.mcntHP_NAME(7) = "担当者:"            '起動時、担当者
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")            '起動時、担当者コード
            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            ' 「仮領域」CntFP
            .CntFP.mcntFP_Init()

            ' Slot index equals the function key number; slots 13 and 17 carry labels with a
            ' trailing space and are separate from slots 1 and 5. Only slots 0, 1 and 12 start
            ' enabled here, and the Fkey settings further down decide what is actually active.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = False
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = False
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = False
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = False
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再表示"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = True
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False

            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"

            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            Dim intI As Integer
            ' Copies the enabled flags of keys 1 to 24 into the dialog before drawing; slot 0 is
            ' not copied.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False

            ' Redisplays the 担当者 with five digits, so 42 becomes 00042.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")            '起動時、担当者コード
            .CntHP.mcntHP_Disp()

            ' Final enablement: keys 1, 3, 12, 13 and 17 on, 5 to 9 off. gFrmプリント範囲_Out acts only
            ' on codes 1, 12 and 17.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False        'ファンクション制御
            .Fkey(8) = False        'ファンクション制御
            .Fkey(9) = False        'ファンクション制御
            .Fkey(12) = True
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()
            ' Resets the progress bar before the dialog opens.
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)

            ' Default radio choices: groups 1 and 2 start on their first option, group 3 on its
            ' second.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(2).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(3).mblnchkNm2_Chk = True

            Call subCommand_処理()
            ' 処理鮮度用 INDEXの先頭を設定する
            Call subMF_Index_Get()

            ' Seeded so that a first focus report of 102 returns early in gFrmプリント範囲_Got. The
            ' index tables built just above add columns to global tables, so that call must not be
            ' repeated.
            mintBakGot_e = 102

            ' Blocks until the dialog closes, which code 1 in gFrmプリント範囲_Out does; the host then
            ' closes itself.
            .ShowDialog()
        End With

        ' This form is only a host: it is tiny and has no control box. It closes as soon as the
        ' dialog ends, and that runs FormClosed.
        Close()

    End Sub

    ''' <summary>
    ''' Val reads the leading number of the first command field, so 3 gives 3, 12x gives 12, and
    ''' text without a leading digit gives 0.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrCommand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrCommand)
        End If

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Loads the definition from the application folder plus mstr画面定義_File. If the file exists it
    ''' is deserialized and parsed; on any exception message 90 is shown and the form is closed
    ''' without parsing. If it is missing, subXML_NoFile fills in defaults and writes them to that
    ''' path before parsing.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        Dim sr As System.IO.StreamReader          ' XML 画面定義ファイル

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            ' Shift_JIS has to match the encoding the file was written with.
            sr = New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                Me.Close()
            End Try
        Else
            Call subXML_NoFile()                            ' XMLがない場合
            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Fills every definition field with a built-in default and saves it, so the next start reads
    ''' the file instead. Each item record follows the column names listed in Xml名称, element 0 being
    ''' a placeholder that no parser reads; Xml名称 itself is never parsed and only documents the
    ''' layout in the saved file.
    ''' </summary>
    Private Sub subXML_NoFile()
        '
        'メモ：コーディングで基本定義も可能とする
        '
        mXml画面定義.Xml名称 = "Dummy,Name                     ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents         ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                    ,Meno2             ,"

        mXml画面定義.Xmlタイトル = "Dummy,                     ,0000,000,0000,0000,0000,0000,0999,00000,0000,                     ,000000000,0000000000000,0000000000000,0000000000,00000000,品番店舗別在庫問合せ                                    ,                  ,"
        ' Worked example, item 1: name 店舗コード*: (untrimmed), flag 1, key 1, position 220,100, focus
        ' order 1, tab 1, home 3, order 1, guide flag 0, guide 店舗, ToTxtFlag 1 kept because the
        ' flag is 1, range 0 to 99999, 5 bytes, copy flag 1, Memo1 the prompt text.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:             ,0001,001,0220,0100,0001,0001,0003,00001,0000,店舗                 ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                 ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:               ,0000,002,0000,0000,0000,0000,0900,00000,0002,年月                 ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                 ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準年月日*:             ,0001,003,0220,0175,0002,0001,0900,00000,0002,日付                 ,000000000,0000000000000,0000099999999,0000000007,00000001,基準年月日を設定してください。                           ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:               ,0000,004,0270,0234,0000,0000,0007,00000,0000,大分類               ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                 ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:                   ,0000,005,0270,0286,0000,0000,0006,00000,0000,分類                 ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,アイテム*:               ,0000,006,0220,0150,0000,0000,0005,00001,0000,部門                 ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:               ,0000,007,0270,0386,0000,0000,0008,00001,0000,仕入先               ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９             ,                  ,"
        ' Maker is active (flag 1) with ToTxtFlag 0, so the fetch filter uses the From value for
        ' both ends.
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*:           ,0001,008,0220,0225,0003,0001,0009,00001,0000,メーカー             ,000000000,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９     ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:                   ,0000,009,0270,0498,0000,0000,0101,00001,0000,商品　　             ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xml得意先 = "Dummy,得意先*:               ,0000,010,0270,0554,0000,0000,0022,00001,0000,得意先　             ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:         　    ,0000,011,0270,0234,0000,0000,0014,00001,0000,担当者　　           ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:             　,0000,012,0270,0498,0000,0000,0023,00001,0000,クラス　　           ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                 ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託:     　             ,0000,013,0270,0554,0000,0000,0999,00001,0000,委託　　　           ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　,                  ,"

        mXml画面定義.Xmlレポート = "Dummy,順位:                ,0000,014,0220,0370,0000,0000,0999,00001,0000,レポート　           ,000000000,0000000000999,0000000099999,0000000003,00000001,順位を設定してください。　                      　　     ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号:                ,0000,015,0270,0430,0000,0000,0999,00001,0000,レジ番号　           ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　 ,                  ,"
        ' Item number: InitFrom is a single space and InitTo a run of z, kept as strings because
        ' index 16 takes the string branch of sub各項目定義変換処理; ToTxtFlag 0 makes the filter an exact
        ' match on the From text.
        mXml画面定義.Xml品番 = "Dummy,品番*:    　　 　　      ,0001,016,0220,0275,0004,0001,0030,00001,0000,品番番号　           ,000000000, ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　   　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:             　,0000,017,0270,0286,0000,0000,0999,00001,0000,カラー　　           ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　       ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　 　         ,0000,018,0270,0486,0000,0000,1306,00001,0000,サイズ               ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　    　      ,0000,019,0220,0200,0000,0000,1303,00001,0000,シーズン             ,000000001,0000000000000,0000000009999,0000000004,00000001,シーズン番号を設定してください。　　　　　　　　　　　　 ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,店頭投入日*:           ,0000,020,0220,0485,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,最初仕入日を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,投入期間２*:         ,0000,021,0270,0332,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間２を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,投入期間３*:         ,0000,022,0270,0384,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間３を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,投入期間４*:         ,0000,023,0270,0436,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間４を設定してください。                           ,                  ,"

        ' Both check box groups default to flag 0 with every option flag 0.
        mXml画面定義.Xmlチェック1 = "使用禁止,0,NotUse  ,000,000,000,000,0,000,000,NotUse           ,0,000,000,NotUse       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
        mXml画面定義.Xmlチェック2 = "使用禁止,0,NotUse  ,000,000,000,000,0,000,000,NotUse           ,0,000,000,NotUse       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NoyUse  ,,,"
        ' Radio defaults: each group has two or three options with flag 1, and the remaining
        ' option slots carry flag 0. The leading field is element 0 and is never read.
        mXml画面定義.Xmlラジオ1 = "　Use     ,0,表示順１,220,250,590,055,1,130,020,ベスト           ,1,280,020,ワースト     ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
        mXml画面定義.Xmlラジオ2 = "　Use     ,0,売上期間,220,400,590,055,1,130,020,日次             ,1,280,020,週           ,1,430,020,月次      ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
        mXml画面定義.Xmlラジオ3 = "　Use     ,0,表示順２,220,310,590,055,1,130,020,売上額           ,1,280,020,売上数       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"

        ' Header records default to empty names in every position 1 to 30.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""

        ' Overwrites any file at that path (append is False); the INI folder has to exist for the
        ' writer to open it.
        Dim sw As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Splits each definition record on commas and copies it into its slot: items 0 to 23, check
    ''' boxes 1 and 2, radios 1 to 3, report headers 1 to 4. A record with fewer elements than its
    ''' parser indexes throws IndexOutOfRangeException, and a numeric position holding non-numeric
    ''' text throws on conversion.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim strMeisyou_Data() As String

        gudt項目Data(0).mintHome = 14
        strMeisyou_Data = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 0)      'ヘッダー
        strMeisyou_Data = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 1)      '店舗
        strMeisyou_Data = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 2)      '年月
        strMeisyou_Data = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 3)      '年月日
        strMeisyou_Data = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 4)      '大分類
        strMeisyou_Data = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 5)      '分類
        strMeisyou_Data = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 6)      '部門
        strMeisyou_Data = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 7)      '仕入先
        strMeisyou_Data = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 8)      'メーカー
        strMeisyou_Data = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 9)      '商品
        strMeisyou_Data = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 10)      '得意先
        strMeisyou_Data = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 11)      '担当者
        strMeisyou_Data = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 12)      'クラス
        strMeisyou_Data = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 13)      '委託


        strMeisyou_Data = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 14)      '順位
        strMeisyou_Data = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 15)      'レジ番号
        strMeisyou_Data = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 16)      '品番
        strMeisyou_Data = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 17)      'カラー
        strMeisyou_Data = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 18)      'サイズ
        strMeisyou_Data = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 19)      '季節
        strMeisyou_Data = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 20)      '年月日

        strMeisyou_Data = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 21)      '年月日２


        strMeisyou_Data = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 22)      '年月日３


        strMeisyou_Data = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strMeisyou_Data, 23)      '年月日４


        strMeisyou_Data = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strMeisyou_Data, 1)  'デフォルト印字用チェックボックス
        strMeisyou_Data = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strMeisyou_Data, 2)         'デフォルト印字用チェックボックス

        strMeisyou_Data = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strMeisyou_Data, 1)  'デフォルトラジオボタン
        strMeisyou_Data = Split(mXml画面定義.Xmlラジオ2, ",")         'デフォルトラジオボタン
        Call subラジオボックス定義変換処理(strMeisyou_Data, 2)         '印刷種別
        strMeisyou_Data = Split(mXml画面定義.Xmlラジオ3, ",")         'デフォルトラジオボタン
        Call subラジオボックス定義変換処理(strMeisyou_Data, 3)         '印刷種別

        strMeisyou_Data = Split(mXml画面定義.Xml帳票ヘッダーA, ",")         '帳票ヘッダーA
        Call sub帳票ヘッダー項目定義変換処理(strMeisyou_Data, 1)
        strMeisyou_Data = Split(mXml画面定義.Xml帳票ヘッダーB, ",")         '帳票ヘッダーB
        Call sub帳票ヘッダー項目定義変換処理(strMeisyou_Data, 2)
        strMeisyou_Data = Split(mXml画面定義.Xml帳票ヘッダーC, ",")         '帳票ヘッダーC
        Call sub帳票ヘッダー項目定義変換処理(strMeisyou_Data, 3)
        strMeisyou_Data = Split(mXml画面定義.Xml帳票ヘッダーD, ",")         '帳票ヘッダーD
        Call sub帳票ヘッダー項目定義変換処理(strMeisyou_Data, 4)

        ' The printer name is copied as is, blank included.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' ｺﾏﾝﾄﾞﾗｲﾝ情報項目定義変換処理
        strMeisyou_Data = Split(mstrCommand, ",")
        ' The command line is parsed last, after every definition record.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strMeisyou_Data)

    End Sub
    ''' <summary>
    ''' Element 0 is ignored. Numeric and flag positions are converted implicitly under Option
    ''' Strict Off, for example 220 to Integer and 1 or 0 to True or False; captions are trimmed so
    ''' padding in the file does not reach the screen.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)                   '使用区分
            .mstrGbxNm = strData(2)                 '名称
            .mintLocationX = strData(3)         'X座標
            .mintLocationY = strData(4)         'Y座標
            .mintSizeWidth = strData(5)         '横幅
            .mintSizeHeight = strData(6)        '高さ
            .mblnchkNm1Flag = strData(7)        '１
            .mintchkNm1_X = strData(8)        '１
            .mintchkNm1_Y = strData(9)        '１
            .mstrchkNm1 = strData(10).Trim()
            .mblnchkNm2Flag = strData(11)        '２
            .mintchkNm2_X = strData(12)         '２
            .mintchkNm2_Y = strData(13)        '２
            .mstrchkNm2 = strData(14).Trim()
            .mblnchkNm3Flag = strData(15)        '３
            .mintchkNm3_X = strData(16)         '３
            .mintchkNm3_Y = strData(17)         '３
            .mstrchkNm3 = strData(18).Trim()
            .mblnchkNm4Flag = strData(19)        '４
            .mintchkNm4_X = strData(20)         '４
            .mintchkNm4_Y = strData(21)         '４
            .mstrchkNm4 = strData(22).Trim()
            .mblnchkNm5Flag = strData(23)        '５
            .mintchkNm5_X = strData(24)         '５
            .mintchkNm5_Y = strData(25)         '５
            .mstrchkNm5 = strData(26).Trim()
            .mblnchkNm6Flag = strData(27)        '６
            .mintchkNm6_X = strData(28)         '６
            .mintchkNm6_Y = strData(29)         '６
            .mstrchkNm6 = strData(30).Trim()

        End With

    End Sub

    ''' <summary>
    ''' Same layout and conversions as the check box parser. Example, Xmlラジオ2: caption 売上期間 at
    ''' 220,400, size 590 by 55, options 日次, 週 and 月次 at X 130, 280 and 430, each with flag True.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)                   '使用区分
            .mstrGbxNm = strData(2)                 '名称
            .mintLocationX = strData(3)         'X座標
            .mintLocationY = strData(4)         'Y座標
            .mintSizeWidth = strData(5)         '横幅
            .mintSizeHeight = strData(6)        '高さ
            .mblnchkNm1Flag = strData(7)        '１
            .mintchkNm1_X = strData(8)        '１
            .mintchkNm1_Y = strData(9)        '１
            .mstrchkNm1 = strData(10).Trim()
            .mblnchkNm2Flag = strData(11)        '２
            .mintchkNm2_X = strData(12)         '２
            .mintchkNm2_Y = strData(13)        '２
            .mstrchkNm2 = strData(14).Trim()
            .mblnchkNm3Flag = strData(15)        '３
            .mintchkNm3_X = strData(16)         '３
            .mintchkNm3_Y = strData(17)         '３
            .mstrchkNm3 = strData(18).Trim()
            .mblnchkNm4Flag = strData(19)        '４
            .mintchkNm4_X = strData(20)         '４
            .mintchkNm4_Y = strData(21)         '４
            .mstrchkNm4 = strData(22).Trim()
            .mblnchkNm5Flag = strData(23)        '５
            .mintchkNm5_X = strData(24)         '５
            .mintchkNm5_Y = strData(25)         '５
            .mstrchkNm5 = strData(26).Trim()
            .mblnchkNm6Flag = strData(27)        '６
            .mintchkNm6_X = strData(28)         '６
            .mintchkNm6_Y = strData(29)         '６
            .mstrchkNm6 = strData(30).Trim()

        End With

    End Sub

    ''' <summary>
    ''' Copies one item record into gudt項目Data(intI). Name, guide text and memos are not trimmed.
    ''' ToTxtFlag is read only when the flag is 1; any other flag stores 0, and with 0 the range
    ''' filters use the From value for both ends.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)                   '項目名称
            .mintFlag = strData(2)                   '使用区分
            .mintKey = strData(3)                    'キー
            .mintPosX = strData(4)                   'Ｘ座標
            .mintPosY = strData(5)                   'Ｙ座標
            .mintIndex = strData(6)                  'フォーカス順位
            .mintTabStop = strData(7)                'Tab順位
            .mintHome = strData(8)                   'ホーム
            .mintOrder = strData(9)                 '並び順
            .mintNoteFlag = strData(10)              'ガイド表示
            .mstrNoteContents = strData(11)          'ガイド内容
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)
            Else
                .mintToTxtFlag = 0
            End If

            ' Item numbers can contain letters, so index 16 keeps From and To as strings; every
            ' other index converts them to Long, for example 0000000099999 to 99999.
            If intI = 16 Then                       'Longに移送すると数字しか扱えない為
                .mstrInitFrom = strData(13)          '初期値from
                .mstrInitTo = strData(14).Trim      '初期値to
            Else
                .mlngInitFrom = strData(13)          '初期値from
                .mlngInitTo = strData(14)            '初期値to
            End If
            .mintNnsMaxByte = strData(15)            'バイト数
            .mintCopyFlag = strData(16)              'コピーフラグ
            .mstrMemo1 = strData(17)             'メモ
            .mstrMemo2 = strData(18)             'メモ
        End With

    End Sub

    ''' <summary>
    ''' Copies up to the first five comma fields into gudtCommandData(1) to (5); extra fields are
    ''' ignored, and slots without a field keep their previous values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)               'フォーマット名
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)               '引数１
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)               '引数２
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)               '引数３
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)               '引数４
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies elements 1 to 30 as they are, without trimming.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)

            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With

    End Sub
    ''' <summary>
    ''' Builds keyed lookup tables for stores and names; both add columns to global tables, so this
    ''' runs once, from Shown.
    ''' </summary>
    Private Sub subMF_Index_Get()

        ' 店舗マスター処理
        Call subMF_Index_Get_Tenpo()
        ' 名称マスター処理
        Call subMF_Index_Get_SName()

    End Sub
    ''' <summary>
    ''' gdtbTenpo gets an Int32 key CD and a BUKACD text column, then FncBUKA_DataTable_Get fills it
    ''' for the company.
    ''' </summary>
    Private Sub subMF_Index_Get_Tenpo()
        Dim work(0) As DataColumn

        work(0) = gdtbTenpo.Columns.Add("CD", System.Type.GetType("System.Int32"))
        gdtbTenpo.PrimaryKey = work
        gdtbTenpo.Columns.Add("BUKACD", System.Type.GetType("System.String"))

        With gobjTenpo
            ' 検索条件指定 "会社コード"
            .mintKAISYA = gintIni会社
            ' デ－タテーブル 取得
            .FncBUKA_DataTable_Get(gdtbTenpo)
        End With

    End Sub
    ''' <summary>
    ''' gdtbsname is keyed on MAIN plus SUB, so a Find needs both values; NM is the data column.
    ''' </summary>
    Private Sub subMF_Index_Get_SName()
        Dim work(1) As DataColumn

        work(0) = gdtbsname.Columns.Add("MAIN", System.Type.GetType("System.Int32"))
        work(1) = gdtbsname.Columns.Add("SUB", System.Type.GetType("System.Int64"))

        gdtbsname.PrimaryKey = work
        gdtbsname.Columns.Add("NM", System.Type.GetType("System.String"))

        With gobjSname
            ' 検索条件指定 "会社コード"
            .mintKaisya = gintIni会社
            ' デ－タテーブル 取得
            .fncSQL_DataTable_Index_Get(gdtbsname)
        End With

    End Sub
    ''' <summary>
    ''' First fetch: store and item-number grouping with maker, item name and color and size names
    ''' requested, filtered by sub集計明細_共通項目作成_1. The modal gFrm集計明細 runs the query; a cancel returns
    ''' False and stops the chain in Fncデータ取得実行, otherwise the output is kept in gdtbWORK for
    ''' FncTANAKAN_Rebuild.
    ''' </summary>
    Private Function FncTANAKAN_Data_Set() As Boolean

        Dim blnFlag As Boolean = True

        With gFrm集計明細
            ' Each fetch calls subPara_new before setting any parameter, then sets only what it
            ' needs.
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0

            ' Oracle optimizer hint text passed through to the query.
            .gParaヒント(0).strHinto = " /*+ INDEX(syohn syohn_idx_4) */ "

            ' intGroup gives the grouping position: store first (0), item number second (1).
            .gPara基本(3).intGroup = 0      '店舗
            .gPara基本(10).intGroup = 1 '品番
            .gPara取得(68).blnGetFlag = True       'グループ
            .gPara明細(1).blnGetFlag = True        'メーカー
            .gPara明細(2).blnGetFlag = True        'メーカー品番
            .gPara明細(4).blnGetFlag = True        '品名
            .gPara明細(15).blnGetFlag = True       'カラー
            .gPara明細(18).blnGetFlag = True       'カラー＆サイズ名称
            .gPara明細(19).blnGetFlag = True       'カラー名称
            .gPara明細(20).blnGetFlag = True       'サイズ名称
            ' 検索ＳＱＬ（Where）作成
            Call sub集計明細_共通項目作成_1()

            .ShowDialog()

            ' Counted before the cancel check, so it is set even when the user cancels.
            mintSyohn_Co = .gudtOutTable_1.Rows.Count

            If .gblnCancel = True Then
                blnFlag = False
            Else
                If blnFlag = True Then
                    gdtbWORK = .gudtOutTable_1
                End If
            End If
        End With

        Return blnFlag

    End Function

    ''' <summary>
    ''' Stock fetch: filters by store, department and season through sub集計明細_共通項目作成_2, groups down
    ''' to store, color and size, and sums the requested quantity fields. Each output row is merged
    ''' into gdtb店別 as type 1, adding TOT1_KOSU to ZAIKO. Returns False only on cancel.
    ''' </summary>
    Private Function Fnc部門在庫_Get() As Boolean

        Dim blnFlag As Boolean = True

        With gFrm集計明細
            .subPara_new()
            ' 検索ＳＱＬ（Where）作成：店舗・部門・季節
            Call sub集計明細_共通項目作成_2()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnTanaJanFlag = True
            .gblnAllTenpoOnly = gblnAllTenpoOnly
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_4) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_4) */ "
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "

            ' Color and size are grouped by code through parameters 27 and 28 or by name through
            ' 32 and 33, matching the key columns chosen for the same mode in subRowData_Syori_店別.
            Select Case gintColorSize_Type
                Case 1
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(27).intGroup = 4     'カラー
                    .gPara基本(28).intGroup = 5     'サイズ
                Case 2
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(32).intGroup = 4     'カラー
                    .gPara基本(28).intGroup = 5     'サイズ
                Case 3
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(27).intGroup = 4     'カラー
                    .gPara基本(33).intGroup = 5     'サイズ
                Case 4
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(32).intGroup = 4     'カラー
                    .gPara基本(33).intGroup = 5     'サイズ
            End Select

            ' intTotal41 is 1 for every requested total here except field 11, which gets -1.
            .gPara取得(1).blnGetFlag = True        '仕入数
            .gPara取得(1).intTotal41 = 1        '仕入数
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True        '売上数
            .gPara取得(10).intTotal41 = 1        '売上数
            .gPara取得(11).blnGetFlag = True        '外売上数
            .gPara取得(11).intTotal41 = -1        '外売上数
            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1
            .gPara取得(41).blnGetFlag = True        '在庫数
            .gPara明細(1).blnGetFlag = True       'メーカー
            .gPara明細(2).blnGetFlag = True       '品番
            .gPara明細(3).blnGetFlag = True       '品名
            ' Date parameter: both ends at gintE_Date, with its where flag left off.
            .gPara基本(1).blnWhereFlag = False
            .gPara基本(1).lngFrom = gintE_Date
            .gPara基本(1).lngTo = gintE_Date

            .ShowDialog()

            If .gblnCancel = True Then
                blnFlag = False
            Else
                ' Empty output leaves gdtb店別 untouched but still counts as success.
                If .gudtOutTable_1.Rows.Count <> 0 Then
                    Call subdtbData_To_dtbMain_Syori(1)       '店別集計テーブル
                End If
            End If
        End With

        Return blnFlag

    End Function

    ''' <summary>
    ''' Purchase and sales fetch: grouped by maker, item, color, size and store, with the date
    ''' filter on from gintS_Date to gintE_Date. Fncデータ取得実行 sets gintS_Date to 0, so the range runs
    ''' from the start up to the selected day. Rows merge as type 3 into SIIRE and URIAGE.
    ''' </summary>
    Private Function Fnc部門仕入売上_Get_店別() As Boolean

        Dim blnFlag As Boolean = True

        With gFrm集計明細
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnTanaJanFlag = True
            .gblnAllTenpoOnly = gblnAllTenpoOnly

            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "
            Select Case gintColorSize_Type
                Case 1
                    .gPara基本(8).intGroup = 0      'メーカー
                    .gPara基本(26).intGroup = 1     '品番
                    .gPara基本(27).intGroup = 2     'カラー
                    .gPara基本(28).intGroup = 3     'サイズ
                    .gPara基本(3).intGroup = 4      '店舗
                Case 2
                    .gPara基本(8).intGroup = 0      'メーカー
                    .gPara基本(26).intGroup = 1     '品番
                    .gPara基本(32).intGroup = 2     'カラー
                    .gPara基本(28).intGroup = 3     'サイズ
                    .gPara基本(3).intGroup = 4      '店舗
                Case 3
                    .gPara基本(8).intGroup = 0      'メーカー
                    .gPara基本(26).intGroup = 1     '品番
                    .gPara基本(27).intGroup = 2     'カラー
                    .gPara基本(33).intGroup = 3     'サイズ
                    .gPara基本(3).intGroup = 4      '店舗
                Case 4
                    .gPara基本(8).intGroup = 0      'メーカー
                    .gPara基本(26).intGroup = 1     '品番
                    .gPara基本(32).intGroup = 2     'カラー
                    .gPara基本(33).intGroup = 3     'サイズ
                    .gPara基本(3).intGroup = 4      '店舗
            End Select

            .gPara取得(51).blnGetFlag = True        '仕入数
            .gPara取得(53).blnGetFlag = True        '売上数
            .gPara明細(1).blnGetFlag = True       'メーカー
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gintS_Date
            .gPara基本(1).lngTo = gintE_Date

            .ShowDialog()

            If .gblnCancel = True Then
                blnFlag = False
            Else
                If .gudtOutTable_1.Rows.Count <> 0 Then
                    Call subdtbData_To_dtbMain_Syori(3)       '店別集計テーブル
                End If
            End If
        End With

        Return blnFlag

    End Function

    ''' <summary>
    ''' Merges gdtbWORK into gdtbHINBAN, then hands gdtbWORK with company, store and terminal to
    ''' fncTANAKAN_SK5998_SET; that call's result becomes the return value, so its False stops the
    ''' chain.
    ''' </summary>
    Public Function FncTANAKAN_Rebuild() As Boolean

        Dim blnFlag As Boolean = True
        Dim objTANAKAN_SUB As clsTANAKAN_SUB.mclsTANAKAN_SUB

        If blnFlag = True Then
            Call subdtbData_To_dtbHINBAN_Syori(gdtbWORK)        '品番集計テーブル
        End If

        'CSVデーター処理
        objTANAKAN_SUB = New clsTANAKAN_SUB.mclsTANAKAN_SUB()
        With objTANAKAN_SUB
            .mintKAISYA = gintIni会社
            .mintTENPO = gintIni店舗
            .mintTNMTNO = gintIni端末
            blnFlag = .fncTANAKAN_SK5998_SET(gdtbWORK)
        End With
        objTANAKAN_SUB = Nothing
        Return blnFlag

    End Function
    ''' <summary>
    ''' Rebuilds gdtb店別 in sorted order: the default view is sorted by color, size and store (code
    ''' or name columns per mode), rows are imported into a Clone in view order, and the global then
    ''' points at the new table. Clone copies the schema and primary key, so Rows.Find keeps
    ''' working. Example, mode 1: rows with color 2 store 5 and color 1 store 2 come out color 1
    ''' first.
    ''' </summary>
    Private Sub Fnc店別ソート作成()


        Dim dtbtable As System.Data.DataTable

        Dim RowData As DataRowView
        Dim DataView As DataView

        DataView = gdtb店別.DefaultView
        dtbtable = gdtb店別.Clone

        Select Case gintColorSize_Type
            Case 1
                DataView.Sort = " COLOR , SIZE , TENPO "
            Case 2
                DataView.Sort = " COLORNM , SIZE , TENPO "
            Case 3
                DataView.Sort = " COLOR , SIZENM , TENPO "
            Case 4
                DataView.Sort = " COLORNM , SIZENM , TENPO "
        End Select

        ' Enumerating the view yields rows in sort order, and ImportRow copies each into the new
        ' table.
        For Each RowData In DataView
            dtbtable.ImportRow(RowData.Row)
        Next

        ' The old table is emptied before the swap, so any reference taken to it before this call
        ' sees no rows.
        gdtb店別.Clear()
        gdtb店別 = dtbtable

    End Sub

    ''' <summary>
    ''' Loss fetch, run only when gintZaikoFlag is 1: same grouping as the stock fetch, requesting
    ''' stock and loss with the date filter on at gintE_Date. Rows merge as type 1, so their
    ''' TOT1_KOSU adds into the same ZAIKO as the stock fetch; 5 from stock plus 2 here gives 7.
    ''' </summary>
    Private Function Fnc棚卸ロス取得() As Boolean

        Dim blnFlag As Boolean = True

        With gFrm集計明細
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnTanaJanFlag = True
            .gblnAllTenpoOnly = gblnAllTenpoOnly
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_4) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_4) */ "
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "

            Select Case gintColorSize_Type
                Case 1
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(27).intGroup = 4     'カラー
                    .gPara基本(28).intGroup = 5     'サイズ
                Case 2
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(32).intGroup = 4     'カラー
                    .gPara基本(28).intGroup = 5     'サイズ
                Case 3
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(27).intGroup = 4     'カラー
                    .gPara基本(33).intGroup = 5     'サイズ
                Case 4
                    .gPara基本(6).intGroup = 0      '部門
                    .gPara基本(8).intGroup = 1      'メーカー
                    .gPara基本(26).intGroup = 2     '品番
                    .gPara基本(3).intGroup = 3      '店舗
                    .gPara基本(32).intGroup = 4     'カラー
                    .gPara基本(33).intGroup = 5     'サイズ
            End Select
            .gPara取得(41).blnGetFlag = True        '在庫数
            .gPara取得(3).blnGetFlag = True        'ロス
            .gPara取得(3).intTotal41 = 1        'ロス
            .gPara明細(1).blnGetFlag = True       'メーカー
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gintE_Date
            .gPara基本(1).lngTo = gintE_Date

            .ShowDialog()

            If .gblnCancel = True Then
                blnFlag = False
            Else
                If .gudtOutTable_1.Rows.Count <> 0 Then
                    Call subdtbData_To_dtbMain_Syori(1)       '店別集計テーブル
                End If
            End If
        End With

        Return blnFlag

    End Function

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e

        End Select

    End Sub

    ''' <summary>
    ''' Refreshes the title and puts the cursor on the store From box when the dialog is shown.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            ' フォームタイトル
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txt店舗From.Focus()

        End With

    End Sub

    ''' <summary>
    ''' With 処理店舗 99999 and the store item at flag 1, the cursor goes to the store box; with the
    ''' store item at another flag, focus goes to 年月日From and Sub店舗自由選択 is called. With a fixed
    ''' store, focus goes to the date box.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gFrmプリント範囲

            '処理店舗（ＩＮＩ）の処理
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
            End Select
        End With

    End Sub

    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' Returns at once when the dialog reference has already been cleared.
        If gFrmプリント範囲 Is Nothing = True Then
            Exit Sub
        End If

        With gFrmプリント範囲

            If .mblnChk_Cancel = False Then

                Select Case e

                End Select

            End If

            ' Reset on every lost-focus event, so a cancel request suppresses at most one.
            .mblnChk_Cancel = False

        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e

            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e

            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e

            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e

            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e

            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub


    ''' <summary>
    ''' Loads a free-selection list the first time focus reaches its item: 102 department, 104
    ''' maker, 105 season. A repeat of the last code returns early, and each load flag keeps its
    ''' list from loading twice.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintBakGot_e = e Then

            Exit Sub
        End If
        mintBakGot_e = e

        With gFrmプリント範囲

            Select Case e
                Case 102
                    If mblnBumonFree_Get = False Then
                        Call .Sub部門自由選択()
                        mblnBumonFree_Get = True
                    End If

                Case 104
                    If mblnMakerFree_Get = False Then
                        Call .Subメーカー自由選択()
                        mblnMakerFree_Get = True
                    End If

                Case 105
                    If mblnkisetFree_Get = False Then
                        Call .Sub季節自由選択()
                        mblnkisetFree_Get = True
                    End If


            End Select

        End With

    End Sub
    ''' <summary>
    ''' Shows the result form modally and disposes it when it closes, then clears the progress bar
    ''' on the dialog.
    ''' </summary>
    Private Sub sub表示実行()
        '店舗別在庫画面表示
        With gFrm店舗別在庫
            .ShowDialog()
            .Dispose()
        End With

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)
        End With

    End Sub

    ''' <summary>
    ''' Types 1 and 3 feed every row of the last gFrm集計明細 output into gdtb店別; the type is passed on
    ''' to choose which value columns grow. Any other type does nothing.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        Dim intI As Integer
        Dim intMAX As Integer

        With gFrm集計明細
            Select Case intType
                Case 1
                    intMAX = .gudtOutTable_1.Rows.Count
                    For intI = 0 To intMAX - 1
                        Call subRowData_Syori_店別(intType, .gudtOutTable_1.Rows(intI))    '行データー処理(店別集計テーブル)

                    Next
                Case 3
                    intMAX = .gudtOutTable_1.Rows.Count
                    For intI = 0 To intMAX - 1
                        Call subRowData_Syori_店別(intType, .gudtOutTable_1.Rows(intI))    '行データー処理(店別集計テーブル)
                    Next
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Builds the seven-part key in gdtb店別's primary key order: MAKER, HINBAN, COLOR, SIZE,
    ''' COLORNM, SIZENM, TENPO. Parts the mode does not use are 0 or an empty string, equal to the
    ''' column defaults, so a new row that never sets them still matches the same key later.
    ''' Example, mode 2: maker 10, item A1, color name RED, size 3, store 5 gives key 10, A1, 0, 3,
    ''' RED, empty, 5.
    ''' </summary>
    Private Sub subRowData_Syori_店別(ByVal intType As Integer, ByVal dROW As System.Data.DataRow)

        Dim KeyValue(6) As Object
        Dim RowFind As DataRow

        Select Case gintColorSize_Type
            Case 1
                KeyValue(0) = CInt(dROW("GMAKER"))
                KeyValue(1) = CStr(dROW("GHINBAN"))
                KeyValue(2) = CInt(dROW("GCOLOR"))
                KeyValue(3) = CInt(dROW("GSIZE"))
                KeyValue(4) = ""
                KeyValue(5) = ""
                KeyValue(6) = CInt(dROW("GTENPO"))
            Case 2
                KeyValue(0) = CInt(dROW("GMAKER"))
                KeyValue(1) = CStr(dROW("GHINBAN"))
                KeyValue(2) = 0
                KeyValue(3) = CInt(dROW("GSIZE"))
                KeyValue(4) = CStr(dROW("GCOLORNM"))
                KeyValue(5) = ""
                KeyValue(6) = CInt(dROW("GTENPO"))
            Case 3
                KeyValue(0) = CInt(dROW("GMAKER"))
                KeyValue(1) = CStr(dROW("GHINBAN"))
                KeyValue(2) = CInt(dROW("GCOLOR"))
                KeyValue(3) = 0
                KeyValue(4) = ""
                KeyValue(5) = CStr(dROW("GSIZENM"))
                KeyValue(6) = CInt(dROW("GTENPO"))
            Case 4
                KeyValue(0) = CInt(dROW("GMAKER"))
                KeyValue(1) = CStr(dROW("GHINBAN"))
                KeyValue(2) = 0
                KeyValue(3) = 0
                KeyValue(4) = CStr(dROW("GCOLORNM"))
                KeyValue(5) = CStr(dROW("GSIZENM"))
                KeyValue(6) = CInt(dROW("GTENPO"))
        End Select

        ' If the defaults of the unused key columns ever differ from the values filled in above,
        ' Find misses every time and the second Rows.Add for the same key throws
        ' ConstraintException.
        RowFind = gdtb店別.Rows.Find(KeyValue)

        If RowFind Is Nothing Then
            RowFind = gdtb店別.NewRow
            RowFind("MAKER") = CInt(dROW("GMAKER"))
            RowFind("HINBAN") = CStr(dROW("GHINBAN"))
            Select Case gintColorSize_Type
                Case 1
                    RowFind("COLOR") = CInt(dROW("GCOLOR"))
                    RowFind("SIZE") = CInt(dROW("GSIZE"))
                Case 2
                    RowFind("COLORNM") = CStr(dROW("GCOLORNM"))
                    RowFind("SIZE") = CInt(dROW("GSIZE"))
                Case 3
                    RowFind("COLOR") = CInt(dROW("GCOLOR"))
                    RowFind("SIZENM") = CStr(dROW("GSIZENM"))
                Case 4
                    RowFind("COLORNM") = CStr(dROW("GCOLORNM"))
                    RowFind("SIZENM") = CStr(dROW("GSIZENM"))
            End Select
            RowFind("TENPO") = CInt(dROW("GTENPO"))

            ' Values are applied to the detached row before it is added, so the first contribution
            ' and later ones go through the same update.
            Call sub店別_UpDate(intType, RowFind, dROW)

            gdtb店別.Rows.Add(RowFind)

        Else

            Call sub店別_UpDate(intType, RowFind, dROW)

        End If

    End Sub

    ''' <summary>
    ''' Adds to running totals that start at the column default 0: type 1 adds TOT1_KOSU to ZAIKO,
    ''' type 3 adds SIRALL_KOSU to SIIRE and URIALL_KOSU to URIAGE.
    ''' </summary>
    Private Sub sub店別_UpDate(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dROW As System.Data.DataRow)

        Select Case intType
            Case 1
                RowFind("ZAIKO") = CDec(RowFind("ZAIKO")) + CDec(dROW("TOT1_KOSU"))
            Case 3
                RowFind("SIIRE") = CDec(RowFind("SIIRE")) + CDec(dROW("SIRALL_KOSU"))
                RowFind("URIAGE") = CDec(RowFind("URIAGE")) + CDec(dROW("URIALL_KOSU"))
        End Select

    End Sub

    ''' <summary>
    ''' Feeds each row of the item-level output into gdtbHINBAN in table order.
    ''' </summary>
    Private Sub subdtbData_To_dtbHINBAN_Syori(ByVal dtbtable As System.Data.DataTable)
        Dim intI As Integer
        Dim intMAX As Integer

        intMAX = dtbtable.Rows.Count
        For intI = 0 To intMAX - 1
            Call subRowData_Hinban(dtbtable.Rows(intI))    '行データー処理(品番集計テーブル)
        Next
    End Sub

    ''' <summary>
    ''' Keys gdtbHINBAN on TENPOJAN_COUNT (stored as MAKER) and the trimmed TENPOJAN_HINBAN; the key
    ''' is left in gItemData, which subHinban_Insert reads, so the key must be set before the
    ''' insert.
    ''' </summary>
    Private Sub subRowData_Hinban(ByVal dROW As System.Data.DataRow)

        Dim KeyValue(1) As Object
        Dim RowFind As DataRow

        ' キーセット
        gItemData.intMaker = CInt(dROW("TENPOJAN_COUNT"))
        gItemData.strHINBAN = CStr(dROW("TENPOJAN_HINBAN")).Trim
        KeyValue(0) = gItemData.intMaker
        KeyValue(1) = gItemData.strHINBAN
        RowFind = gdtbHINBAN.Rows.Find(KeyValue)

        If RowFind Is Nothing Then
            Call subHinban_Insert(dROW)             '品番データー追加
        Else
            Call subhinban_UpDate(RowFind, dROW)        '品番データー更新
        End If

    End Sub

    ''' <summary>
    ''' New rows take DKIN, UKIN and NAME from the first row seen; later rows for the same key only
    ''' update SSDATE. SSDATE is still its default 0 when the update runs here, so it takes this
    ''' row's value.
    ''' </summary>
    Private Sub subHinban_Insert(ByVal dROW As System.Data.DataRow)
        Dim RowFind As DataRow

        RowFind = gdtbHINBAN.NewRow
        RowFind("MAKER") = gItemData.intMaker
        RowFind("HINBAN") = gItemData.strHINBAN
        RowFind("DKIN") = CDec(dROW("TENPOJAN_DKEI"))
        RowFind("UKIN") = CDec(dROW("TENPOJAN_URKEI"))
        RowFind("NAME") = CStr(dROW("TENPOJAN_NAME"))
        '（品番用）
        Call subhinban_UpDate(RowFind, dROW)
        gdtbHINBAN.Rows.Add(RowFind)

    End Sub


    ''' <summary>
    ''' Keeps the smallest UKEI_S as SSDATE, with 0 meaning not yet set. Example: 0 then 150 gives
    ''' 150, then 120 gives 120, then 180 keeps 120. A row carrying 0 replaces a positive stored
    ''' value, and the next row is then taken as is.
    ''' </summary>
    Private Sub subhinban_UpDate(ByVal RowFind As System.Data.DataRow, ByVal dROW As System.Data.DataRow)
        Dim intSSKB As Integer
        Dim intUSKB As Integer

        intSSKB = CInt(RowFind("SSDATE"))
        intUSKB = CInt(dROW("TENPOJAN_UKEI_S"))

        If intSSKB = 0 Or intSSKB > intUSKB Then
            RowFind("SSDATE") = intUSKB
        End If

    End Sub

    ''' <summary>
    ''' Defines gdtbMain keyed on BUMON, MAKER and HINBAN, with decimal total columns all defaulting
    ''' to 0, then copies the schema into gdtbMain_Total. Column names starting with a digit, such
    ''' as 4W_KOSU, need brackets in DataView filter or sort expressions.
    ''' </summary>
    Private Sub SubMainDataTable_Set()

        Dim dtbcol(2) As DataColumn

        gdtbMain.Clear()

        dtbcol(0) = gdtbMain.Columns.Add("BUMON", System.Type.GetType("System.Int32"))
        gdtbMain.Columns("BUMON").DefaultValue = 0
        dtbcol(1) = gdtbMain.Columns.Add("MAKER", System.Type.GetType("System.Int32"))
        gdtbMain.Columns("MAKER").DefaultValue = 0
        dtbcol(2) = gdtbMain.Columns.Add("HINBAN", System.Type.GetType("System.String"))
        gdtbMain.Columns("HINBAN").DefaultValue = ""

        gdtbMain.PrimaryKey = dtbcol
        gdtbMain.Columns.Add("T_LANK", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("T_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("W_LANK", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("W_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("U_LANK", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("S_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_KOSU").DefaultValue = 0

        gdtbMain.Columns.Add("SH_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("SH_KOSU").DefaultValue = 0

        gdtbMain.Columns.Add("S_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_UNEBIK", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_UNEBIK").DefaultValue = 0

        gdtbMain.Columns.Add("Z_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("Z_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("Z_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("Z_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("Z0_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("Z0_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("Z0_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("Z0_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("Z1_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("Z1_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("Z1_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("Z1_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("NAME", System.Type.GetType("System.String"))
        gdtbMain.Columns("NAME").DefaultValue = ""

        gdtbMain.Columns.Add("DKIN", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKIN").DefaultValue = 0
        gdtbMain.Columns.Add("UKIN", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKIN").DefaultValue = 0

        gdtbMain.Columns.Add("SSDATE", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("SSDATE").DefaultValue = 0

        gdtbMain.Columns.Add("4W_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("4W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("4W_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("4W_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("3W_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("3W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("3W_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("3W_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("2W_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("2W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("2W_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("2W_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("1W_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("1W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("1W_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("1W_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("0W_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("0W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("0W_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("0W_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("HW_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("HW_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("HW_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("HW_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("AU_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("AU_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("AU_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("AU_UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("AS_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("AS_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("AS_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("AS_UKEI").DefaultValue = 0

        ' Clone copies columns and key but no rows.
        gdtbMain_Total = gdtbMain.Clone

        gdtbMain_Total.Clear()

    End Sub


    ''' <summary>
    ''' Item table keyed on 部門, メーカー and 品番, with rank, name, price, quantity and ratio columns
    ''' defaulting to 0 or empty; gdtb品番_Total shares the schema.
    ''' </summary>
    Private Sub sub品番DataTable_Set()
        Dim dtbcol(2) As DataColumn

        gdtb品番.Clear()

        dtbcol(0) = gdtb品番.Columns.Add("部門", System.Type.GetType("System.Int32"))
        gdtb品番.Columns("部門").DefaultValue = 0
        dtbcol(1) = gdtb品番.Columns.Add("メーカー", System.Type.GetType("System.Int32"))
        gdtb品番.Columns("メーカー").DefaultValue = 0
        dtbcol(2) = gdtb品番.Columns.Add("品番", System.Type.GetType("System.String"))
        gdtb品番.Columns("品番").DefaultValue = ""

        gdtb品番.PrimaryKey = dtbcol
        gdtb品番.Columns.Add("順位", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("順位").DefaultValue = 0
        gdtb品番.Columns.Add("名前", System.Type.GetType("System.String"))
        gdtb品番.Columns("名前").DefaultValue = ""
        gdtb品番.Columns.Add("上代", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("上代").DefaultValue = 0
        gdtb品番.Columns.Add("仕入数", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("仕入数").DefaultValue = 0
        gdtb品番.Columns.Add("売上数", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("売上数").DefaultValue = 0
        gdtb品番.Columns.Add("在庫数", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("在庫数").DefaultValue = 0
        gdtb品番.Columns.Add("仕入返品数", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("仕入返品数").DefaultValue = 0
        gdtb品番.Columns.Add("下代率", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("下代率").DefaultValue = 0
        gdtb品番.Columns.Add("在庫日数", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("在庫日数").DefaultValue = 0
        gdtb品番.Columns.Add("売上ロス", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("売上ロス").DefaultValue = 0
        gdtb品番.Columns.Add("粗利率", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("粗利率").DefaultValue = 0
        gdtb品番.Columns.Add("仕入金額", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("仕入金額").DefaultValue = 0
        gdtb品番.Columns.Add("売上金額", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("売上金額").DefaultValue = 0
        gdtb品番.Columns.Add("粗利金額", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("粗利金額").DefaultValue = 0
        gdtb品番.Columns.Add("回転上代", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("回転上代").DefaultValue = 0
        gdtb品番.Columns.Add("回転点数", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("回転点数").DefaultValue = 0
        gdtb品番.Columns.Add("消化率", System.Type.GetType("System.Decimal"))
        gdtb品番.Columns("消化率").DefaultValue = 0

        gdtb品番_Total = gdtb品番.Clone

        gdtb品番_Total.Clear()

    End Sub

    ''' <summary>
    ''' Keyed on MAKER, HINBAN, COLOR and SIZE; value columns come in groups of SIIRE, URIAGE, ZAIKO
    ''' and WORK for TW and 0W to 3W, while the 4W group has no WORK column.
    ''' </summary>
    Private Sub sub色別DataTable_Set()

        Dim dtbcol(3) As DataColumn

        gdtb色別.Clear()

        dtbcol(0) = gdtb色別.Columns.Add("MAKER", System.Type.GetType("System.Int32"))
        gdtb色別.Columns("MAKER").DefaultValue = 0
        dtbcol(1) = gdtb色別.Columns.Add("HINBAN", System.Type.GetType("System.String"))
        gdtb色別.Columns("HINBAN").DefaultValue = ""
        dtbcol(2) = gdtb色別.Columns.Add("COLOR", System.Type.GetType("System.Int32"))
        gdtb色別.Columns("COLOR").DefaultValue = 0
        dtbcol(3) = gdtb色別.Columns.Add("SIZE", System.Type.GetType("System.Int32"))
        gdtb色別.Columns("SIZE").DefaultValue = 0

        gdtb色別.PrimaryKey = dtbcol
        gdtb色別.Columns.Add("TW_SIIRE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("TW_SIIRE").DefaultValue = 0
        gdtb色別.Columns.Add("TW_URIAGE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("TW_URIAGE").DefaultValue = 0
        gdtb色別.Columns.Add("TW_ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("TW_ZAIKO").DefaultValue = 0
        gdtb色別.Columns.Add("TW_WORK", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("TW_WORK").DefaultValue = 0

        gdtb色別.Columns.Add("0W_SIIRE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("0W_SIIRE").DefaultValue = 0
        gdtb色別.Columns.Add("0W_URIAGE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("0W_URIAGE").DefaultValue = 0
        gdtb色別.Columns.Add("0W_ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("0W_ZAIKO").DefaultValue = 0
        gdtb色別.Columns.Add("0W_WORK", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("0W_WORK").DefaultValue = 0

        gdtb色別.Columns.Add("1W_SIIRE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("1W_SIIRE").DefaultValue = 0
        gdtb色別.Columns.Add("1W_URIAGE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("1W_URIAGE").DefaultValue = 0
        gdtb色別.Columns.Add("1W_ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("1W_ZAIKO").DefaultValue = 0
        gdtb色別.Columns.Add("1W_WORK", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("1W_WORK").DefaultValue = 0

        gdtb色別.Columns.Add("2W_SIIRE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("2W_SIIRE").DefaultValue = 0
        gdtb色別.Columns.Add("2W_URIAGE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("2W_URIAGE").DefaultValue = 0
        gdtb色別.Columns.Add("2W_ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("2W_ZAIKO").DefaultValue = 0
        gdtb色別.Columns.Add("2W_WORK", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("2W_WORK").DefaultValue = 0

        gdtb色別.Columns.Add("3W_SIIRE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("3W_SIIRE").DefaultValue = 0
        gdtb色別.Columns.Add("3W_URIAGE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("3W_URIAGE").DefaultValue = 0
        gdtb色別.Columns.Add("3W_ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("3W_ZAIKO").DefaultValue = 0
        gdtb色別.Columns.Add("3W_WORK", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("3W_WORK").DefaultValue = 0

        gdtb色別.Columns.Add("4W_SIIRE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("4W_SIIRE").DefaultValue = 0
        gdtb色別.Columns.Add("4W_URIAGE", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("4W_URIAGE").DefaultValue = 0
        gdtb色別.Columns.Add("4W_ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb色別.Columns("4W_ZAIKO").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Merge target for the stock, loss and purchase-sales fetches. Color and size are held both as
    ''' codes and as names, and all seven columns form the key, so one table serves every
    ''' gintColorSize_Type mode; each mode fills only its own pair and leaves the others at 0 or
    ''' empty.
    ''' </summary>
    Private Sub sub店別DataTable_Set()
        Dim dtbcol(6) As DataColumn

        gdtb店別.Clear()

        dtbcol(0) = gdtb店別.Columns.Add("MAKER", System.Type.GetType("System.Int32"))
        gdtb店別.Columns("MAKER").DefaultValue = 0
        dtbcol(1) = gdtb店別.Columns.Add("HINBAN", System.Type.GetType("System.String"))
        gdtb店別.Columns("HINBAN").DefaultValue = ""
        dtbcol(2) = gdtb店別.Columns.Add("COLOR", System.Type.GetType("System.Int32"))
        gdtb店別.Columns("COLOR").DefaultValue = 0
        dtbcol(3) = gdtb店別.Columns.Add("SIZE", System.Type.GetType("System.Int32"))
        gdtb店別.Columns("SIZE").DefaultValue = 0
        dtbcol(4) = gdtb店別.Columns.Add("COLORNM", System.Type.GetType("System.String"))
        gdtb店別.Columns("COLORNM").DefaultValue = ""
        dtbcol(5) = gdtb店別.Columns.Add("SIZENM", System.Type.GetType("System.String"))
        gdtb店別.Columns("SIZENM").DefaultValue = ""
        dtbcol(6) = gdtb店別.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        gdtb店別.Columns("TENPO").DefaultValue = 0
        gdtb店別.PrimaryKey = dtbcol
        gdtb店別.Columns.Add("SIIRE", System.Type.GetType("System.Decimal"))
        gdtb店別.Columns("SIIRE").DefaultValue = 0
        gdtb店別.Columns.Add("URIAGE", System.Type.GetType("System.Decimal"))
        gdtb店別.Columns("URIAGE").DefaultValue = 0
        gdtb店別.Columns.Add("ZAIKO", System.Type.GetType("System.Decimal"))
        gdtb店別.Columns("ZAIKO").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Item table keyed on MAKER and HINBAN; SSDATE starts at 0, which subhinban_UpDate treats as
    ''' not set.
    ''' </summary>
    Private Sub subHINBANDataTable_Set()

        Dim dtbcol(1) As DataColumn

        gdtbHINBAN.Clear()

        dtbcol(0) = gdtbHINBAN.Columns.Add("MAKER", System.Type.GetType("System.Int32"))
        gdtbHINBAN.Columns("MAKER").DefaultValue = 0
        dtbcol(1) = gdtbHINBAN.Columns.Add("HINBAN", System.Type.GetType("System.String"))
        gdtbHINBAN.Columns("HINBAN").DefaultValue = ""

        gdtbHINBAN.PrimaryKey = dtbcol
        gdtbHINBAN.Columns.Add("NAME", System.Type.GetType("System.String"))
        gdtbHINBAN.Columns("NAME").DefaultValue = ""
        gdtbHINBAN.Columns.Add("DKIN", System.Type.GetType("System.Decimal"))
        gdtbHINBAN.Columns("DKIN").DefaultValue = 0
        gdtbHINBAN.Columns.Add("UKIN", System.Type.GetType("System.Decimal"))
        gdtbHINBAN.Columns("UKIN").DefaultValue = 0
        gdtbHINBAN.Columns.Add("SSDATE", System.Type.GetType("System.Decimal"))
        gdtbHINBAN.Columns("SSDATE").DefaultValue = 0
        gdtbHINBAN.Columns.Add("ESDATE", System.Type.GetType("System.Decimal"))
        gdtbHINBAN.Columns("ESDATE").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Print table keyed on PAGETYPE and TENPO_CD, followed by six column groups numbered 1 to 6,
    ''' each with COLO_NM, SSIZE_NM, URI, SI and ZAI, so names run from COLO_NM1 to ZAI6.
    ''' </summary>
    Private Sub SubPrintDataTable_Set()
        Dim dtbcol(1) As DataColumn

        gdtbPrint.Clear()

        dtbcol(0) = gdtbPrint.Columns.Add("PAGETYPE", System.Type.GetType("System.Int32"))
        gdtbPrint.Columns("PAGETYPE").DefaultValue = 0
        dtbcol(1) = gdtbPrint.Columns.Add("TENPO_CD", System.Type.GetType("System.String"))
        gdtbPrint.Columns("TENPO_CD").DefaultValue = ""

        gdtbPrint.PrimaryKey = dtbcol
        gdtbPrint.Columns.Add("TENPO_NM", System.Type.GetType("System.String"))
        gdtbPrint.Columns("TENPO_NM").DefaultValue = ""

        For intI As Integer = 1 To 6
            gdtbPrint.Columns.Add("COLO_NM" & intI.ToString(), System.Type.GetType("System.String"))
            gdtbPrint.Columns("COLO_NM" & intI.ToString()).DefaultValue = ""
            gdtbPrint.Columns.Add("SSIZE_NM" & intI.ToString(), System.Type.GetType("System.String"))
            gdtbPrint.Columns("SSIZE_NM" & intI.ToString()).DefaultValue = ""
            gdtbPrint.Columns.Add("URI" & intI.ToString(), System.Type.GetType("System.Decimal"))
            gdtbPrint.Columns("URI" & intI.ToString()).DefaultValue = 0
            gdtbPrint.Columns.Add("SI" & intI.ToString(), System.Type.GetType("System.Decimal"))
            gdtbPrint.Columns("SI" & intI.ToString()).DefaultValue = 0
            gdtbPrint.Columns.Add("ZAI" & intI.ToString(), System.Type.GetType("System.Decimal"))
            gdtbPrint.Columns("ZAI" & intI.ToString()).DefaultValue = 0
        Next
    End Sub

    ''' <summary>
    ''' Runs the fetch chain for the date in txt日付From, advancing a six-step progress bar: item
    ''' fetch, item rebuild, stock (plus loss when gintZaikoFlag is 1), purchases and sales, sort,
    ''' finish. Each step runs only if every earlier one returned True. Returns False on cancel, on
    ''' a failed rebuild, or when gdtb店別 ends empty, which also shows message 15 and returns focus
    ''' to the store or date box.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim blnFlag As Boolean = True

        'SQL文設定
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 6
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = "データーの抽出中です。"
            .CntFP.cntsubFP_Disp(5)

            .CntFP.Refresh()
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Slashes are removed and the rest converted implicitly to Integer; start and end are
            ' the same day.
            gobj日付管理.mintStartDate = Replace(.txt日付From.Text, "/", "")
            gobj日付管理.mintEndDate = Replace(.txt日付From.Text, "/", "")

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            gintMainDate = Replace(.txt日付From.Text, "/", "")

            ' gintS_Date 0 makes the purchase and sales fetch cover everything up to gintE_Date.
            gintS_Date = 0
            gintE_Date = gintMainDate
            mdecRec_Cnt = 0

            ' Rows are cleared but columns and keys stay, since the schemas are built once in
            ' Load.
            gdtbMain.Clear()
            gdtbMain_Total.Clear()

            gdtbHINBAN.Clear()
            gdecTotal_Urkei = 0
            gdtbWORK.Clear()
            gdtb品番.Clear()
            gdtb品番_Total.Clear()
            gdtb色別.Clear()
            gdtb店別.Clear()
            'それぞれ対処
            If blnFlag = True Then

                .CntFP.mcntFPintPbar(1) = 1
                .CntFP.cntsubFP_Disp(6)

                blnFlag = FncTANAKAN_Data_Set()
            End If

            ' The rebuild runs only after a successful item fetch, because it reads gdtbWORK
            ' filled by that fetch.
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 2
                .CntFP.cntsubFP_Disp(6)
                blnFlag = FncTANAKAN_Rebuild()
            End If


            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                blnFlag = Fnc部門在庫_Get()
                If blnFlag = True Then
                    ' The loss step runs only after a successful stock step and only when
                    ' gintZaikoFlag is 1; its False also stops the chain.
                    If gintZaikoFlag = 1 Then
                        blnFlag = Fnc棚卸ロス取得()
                    End If
                End If
            End If

            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                blnFlag = Fnc部門仕入売上_Get_店別()
            End If
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                ' Sorting returns nothing, so this step cannot stop the chain.
                Call Fnc店別ソート作成()
            End If


            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 6
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()

                mdecRec_Cnt = gdtb店別.Rows.Count     '件数取得
                ' With no rows, focus goes to the store box if it is enabled, else to the date
                ' box. Exit Function leaves without reaching Return, so the function returns its
                ' implicit value, the default False.
                If mdecRec_Cnt = 0 Then
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            MsgBox(.mstrMsg_1)
                            If gFrmプリント範囲.txt店舗From.Enabled = True Then
                                gFrmプリント範囲.txt店舗From.Focus()
                            Else
                                gFrmプリント範囲.txt日付From.Focus()
                            End If
                            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                        End If
                    End With
                    blnFlag = False
                    Exit Function
                End If
            End If
        End With

        Return blnFlag

    End Function

    ''' <summary>
    ''' Function key dispatcher for the dialog. Code 17 opens the settings form; 1 copies the
    ''' dialog's 担当者 back and closes the dialog, which ends ShowDialog in Shown and so closes this
    ''' host, whose FormClosed saves that 担当者; 12 checks the input, fetches and shows the result.
    ''' Each press first resets the progress bar to a 20-step scale and clears the message.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)


        With gFrmプリント範囲
            '表示処理開始
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e

                Case 17
                    Dim frmsub As New FrmSK2415_設定
                    frmsub.ShowDialog()
                    frmsub.Dispose()
                    frmsub = Nothing
                    ' Redraws the function key panel after the settings form closes.
                    .CntFP.cntsubFP_Disp(1)

                Case 1
                    glngIni担当者 = .glngIni担当者
                    .Close()
                Case 12
                    ' The fetch runs only when the input check passes, and the result form only
                    ' when the fetch returns True.
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            Call sub表示実行()
                        End If
                    End If
            End Select
        End With
        e = 0

    End Sub
    ''' <summary>
    ''' Stops on the dialog's error flag, showing message 17 in the footer, then requires a maker
    ''' and then an item number; the item message appears only once the maker passes.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnFlag As Boolean = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnFlag = False
                Exit Function
            End If

            If FncMaker_Check() = True Then
                If FncHINBAN_Check() = True Then
                Else
                    blnFlag = False
                    Exit Function
                End If
            Else
                blnFlag = False
                Exit Function
            End If

        End With

        Return blnFlag
    End Function

    Private Function FncMaker_Check() As Boolean
        Dim blnFlag As Boolean = True

        With gFrmプリント範囲
            If CInt(.txtメーカーFrom.Text) <= 0 Then
                MsgBox(Replace(.lblメーカー.Text.Trim, "*", "") & "　を設定してください。")
                blnFlag = False
            End If
        End With
        Return blnFlag
    End Function

    ''' <summary>
    ''' In VB a string compared with = to Nothing is equal when it is empty, so blank or all-space
    ''' input is rejected.
    ''' </summary>
    Private Function FncHINBAN_Check() As Boolean

        Dim blnFlag As Boolean = True

        With gFrmプリント範囲
            If .txt品番From.Text.Trim = Nothing Then
                MsgBox(Replace(.lbl品番.Text.Trim, "*", "") & "　を設定してください。")
                blnFlag = False
            End If
        End With

        Return blnFlag

    End Function

    ''' <summary>
    ''' Sets filters for the item fetch: store, maker and item number. Store: with a fixed 処理店舗 both
    ''' ends are that store; with 99999, flags 10 and 11 use the store selection list, otherwise the
    ''' From and To boxes, except that 0 to 99999 or more means no store filter. Example: From 3, To
    ''' 7 filters stores 3 to 7.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成_1()

        With gFrm集計明細
            .gblnAllTenpoOnly = gblnAllTenpoOnly
            If gudt項目Data(1).mintFlag <> 0 Then          '店舗

                If gintIni処理店舗 = 99999 Then                   '処理店舗（ＩＮＩ）
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            ' Maker: 0 to 999999999 or more leaves the filter off; otherwise ToTxtFlag 1 gives a
            ' From-To range and any other value an exact From match, so From 123 gives 123 to 123.
            If gudt項目Data(8).mintFlag <> 0 Then   'メーカー
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    Call subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                        'ＮＯＴＨＩＮＧ
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(8).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If

            ' Item number is compared as text; the filter stays off only for a blank From with a
            ' To that compares at or above the run of z. With ToTxtFlag other than 1, From and To
            ' both take the From text, giving an exact match.
            If gudt項目Data(16).mintFlag = 1 Then      '品番
                If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                    'NOTHING
                Else
                    .gPara基本(26).blnWhereFlag = True
                    If gudt項目Data(16).mintToTxtFlag = 1 Then
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Sets filters for the stock fetch: store as in _1, then department (gPara基本 6, open when 0 to
    ''' 9999 or more) and season (gPara基本 29, open when 0 to 999 or more), each with the same choice
    ''' between selection list, range and exact match.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成_2()

        With gFrm集計明細
            .gblnAllTenpoOnly = gblnAllTenpoOnly
            If gudt項目Data(1).mintFlag <> 0 Then          '店舗

                If gintIni処理店舗 = 99999 Then                   '処理店舗（ＩＮＩ）
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            If gudt項目Data(6).mintFlag <> 0 Then  '部門
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()

                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                        'ＮＯＴＨＩＮＧ
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If


            If gudt項目Data(19).mintFlag <> 0 Then      '季節
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                        'ＮＯＴＨＩＮＧ
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(19).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Copies the codes of the stores ticked in the selection form, in their order, into gFrm集計明細's
    ''' list and turns on the store filter. ReDim to -1 empties the list first; intC is the last
    ''' used index, so the count is intC + 1. Example: five stores with the second and fourth ticked
    ''' give two codes and a count of 2. With none ticked the list stays empty while the filter flag
    ''' is still True.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intI As Integer
        Dim intMAX As Integer
        Dim intC As Integer = -1

        intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細

            .gPara基本(3).blnWhereFlag = True
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                    intC += 1
                    .mintTENPO_Free_MAX = intC + 1
                    ReDim Preserve .mudtTENPO_SET(intC)
                    .mudtTENPO_SET(intC) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd

                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same compaction for the ticked departments, turning on gPara基本 6.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()

        Dim intI As Integer
        Dim intMAX As Integer
        Dim intC As Integer = -1

        intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細

            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                    intC += 1
                    .mintBUMON_Free_MAX = intC + 1
                    ReDim Preserve .mudtBUMON_SET(intC)
                    .mudtBUMON_SET(intC) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd

                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same compaction for the ticked suppliers, turning on gPara基本 7.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()

        Dim intI As Integer
        Dim intMAX As Integer
        Dim intC As Integer = -1

        intMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細

            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then
                    intC += 1
                    .mintSIIRE_Free_MAX = intC + 1
                    ReDim Preserve .mudtSIIRE_SET(intC)
                    .mudtSIIRE_SET(intC) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd

                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same compaction for the ticked makers, turning on gPara基本 8.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()

        Dim intI As Integer
        Dim intMAX As Integer
        Dim intC As Integer = -1

        intMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細

            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then
                    intC += 1
                    .mintMAKER_Free_MAX = intC + 1
                    ReDim Preserve .mudtMAKER_SET(intC)
                    .mudtMAKER_SET(intC) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd

                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same compaction for the ticked seasons, turning on gPara基本 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()

        Dim intI As Integer
        Dim intMAX As Integer
        Dim intC As Integer = -1

        intMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細

            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then
                    intC += 1
                    .mintKISETU_Free_MAX = intC + 1
                    ReDim Preserve .mudtKISETU_SET(intC)
                    .mudtKISETU_SET(intC) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd

                End If
            Next
        End With
    End Sub

End Class
