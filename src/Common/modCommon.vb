Option Strict Off
Option Explicit On

''' <summary>
''' 共通領域：プログラム全体で使用するグローバル変数・構造体・共通関数
''' </summary>
Public Module modCommon

    '***************************************
    ' 構造体
    '***************************************
    ' 画面定義の項目（gudt項目Data）
    Public Structure 項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mstrInitFrom As String
        Public mstrInitTo As String
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    ' チェックボックス・ラジオボタンのグループ定義
    Public Structure ボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

    ' 帳票ヘッダー定義
    Public Structure 帳票ヘッダー項目Data
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ' コマンドライン引数
    Public Structure CommandData
        Public mstrCommand As String
    End Structure

    ' 品番キー
    Public Structure ItemData
        Public intMaker As Integer
        Public strHINBAN As String
    End Structure

    '***************************************
    ' プログラム情報
    '***************************************
    Public gstrPGMID As String = "SK2415"
    Public gstrName As String = "SK2415"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String = ""

    '***************************************
    ' 共通初期設定値（INI\初期設定.xml）
    '***************************************
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    '***************************************
    ' 処理制御
    '***************************************
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint処理タイプ As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintCOLOR_Type As Integer
    Public gintSIZE_Type As Integer
    Public gintColorSize_Type As Integer
    Public gintZaikoFlag As Integer
    Public gblnAllTenpoOnly As Boolean
    Public gblnPrint As Boolean
    Public gintMainDate As Integer
    Public gintS_Date As Integer
    Public gintE_Date As Integer
    Public gdecTotal_Urkei As Decimal
    ''' <summary>
    ''' Holds a brand code and 品番 with the same types that clsHINBAN.fncHinban_Nm_Get takes.
    ''' </summary>
    Public gItemData As ItemData

    ' 印刷
    Public gintPrintType As Integer             ' 1:プレビュー 2:即印刷 3:ＰＤＦ
    Public gstrPrinterNm As String = ""
    Public gintPageCnt As Integer
    Public gintColumnCntLastPage As Integer

    ' ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    '***************************************
    ' 画面定義
    '***************************************
    Public gudt項目Data(30) As 項目Data
    Public gudtチェックボックス項目Data(2) As ボックス項目Data
    Public gudtラジオボックス項目Data(3) As ボックス項目Data
    ''' <summary>
    ''' Each header entry carries 30 names, so there are 150 header names in all.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目Data
    Public gudtCommandData(5) As CommandData

    '***************************************
    ' データテーブル
    '***************************************
    Public gdtbMain As New DataTable
    Public gdtbMain_Total As New DataTable
    Public gdtb品番 As New DataTable
    Public gdtb品番_Total As New DataTable
    Public gdtb色別 As New DataTable
    Public gdtb店別 As New DataTable
    Public gdtbHINBAN As New DataTable
    Public gdtbWORK As New DataTable
    Public gdtbPrint As New DataTable
    Public gdtbTenpo As New DataTable
    ''' <summary>
    ''' gFncSNAME_Nm_Get calls Rows.Find on this table. Rows.Find needs a primary key of MAIN
    ''' (Int32) and SUB (Int64) and throws if no key is set.
    ''' </summary>
    Public gdtbsname As New DataTable
    ''' <summary>
    ''' Unlike the tables above, this has no New, so it stays Nothing until something assigns it.
    ''' </summary>
    Public gdtb店TENPO As DataTable
    Public gobjCsvAry As New ArrayList

    '***************************************
    ' 共通オブジェクト
    '***************************************
    Public gobjCommDB As New clsCommDB
    Public gobjTenpo As New clsTENPO
    Public gobjSname As New clsSNAME
    Public gobjSystm As New clsSYSTM
    Public gobjMaker As New clsMAKER
    Public gobjHinban As New clsHINBAN
    ''' <summary>
    ''' Each plain clsMaster instance has its own mcnnMate and mintKAISYA, which must be assigned
    ''' separately before fncCommand is used on it.
    ''' </summary>
    Public gobjDbnri As New clsMaster
    Public gobjBunri As New clsMaster
    Public gobjBumon As New clsMaster
    Public gobjTanto As New clsMaster
    Public gobjSiire As New clsMaster
    Public gobjSyohn As New clsMaster
    Public gobjKmf As New clsMaster
    Public gobjClass As New clsMaster
    Public gobjRegmf As New clsMaster
    Public gobj日付管理 As New cls日付管理

    '***************************************
    ' フォーム
    '***************************************
    Public gFrmプリント範囲 As New Frmプリント範囲
    Public gFrm集計明細 As New Frm集計明細
    Public gFrmMs_Get As New clsMs_Get

    ' 結果画面は表示のたびに新しく作る（Shown で明細を組み立てるため）。閉じた画面は sub表示実行 が破棄する。
    Public ReadOnly Property gFrm店舗別在庫 As Frm店舗別在庫
        Get
            ' Every read of the property makes another form. Callers must read it once and keep
            ' the reference, because two reads, one for Show and one for Close, would act on two
            ' different forms.
            Return New Frm店舗別在庫
        End Get
    End Property

    ''' <summary>
    ''' 名称マスター（gdtbsname）から MAIN・SUB の名称を返す。無ければ ""。
    ''' </summary>
    Public Function gFncSNAME_Nm_Get(ByVal intMain As Integer, ByVal lngSub As Long) As String
        ' The key values must follow the primary key's column order, MAIN then SUB.
        Dim keys() As Object = {intMain, lngSub}
        Dim dr As DataRow = gdtbsname.Rows.Find(keys)
        ' A missing row and a NULL name both return "".
        If dr Is Nothing OrElse IsDBNull(dr("NM")) Then Return ""
        Return CStr(dr("NM"))
    End Function

End Module
