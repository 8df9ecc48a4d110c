''' <summary>
''' Globals shared by the main form, the report and the settings form.
''' </summary>
Public Module ModSK3002_Main

    ''' <summary>
    ''' Used in the report window title, the CSV file name and the CSV header line, so changing it
    ''' changes the names and titles of everything the program writes.
    ''' </summary>
    Public Const gstrPGMID As String = "SK3002"
    Public Const gstrVER As String = "Ver 1.0.0"
    Public gstrName As String = ""
    Public gstrAPL_PATH As String = ""
    ''' <summary>
    ''' The report window shows this title unchanged. The CSV file name and the CSV header line use
    ''' it with both full-width and half-width spaces removed.
    ''' </summary>
    Public gHeaderTitle As String = ""
    ''' <summary>
    ''' Passed to the report document's Print call when gintPrintType is 2.
    ''' </summary>
    Public gstrPrinterNm As String = ""

    '-------------------------------------------------
    '共通クラス
    '-------------------------------------------------
    Public mcnnMate As New Mono.Data.Sqlite.SqliteConnection
    ''' <summary>
    ''' Holds the CSV-write state as well as the message lookup. The PDF export also writes to its
    ''' mstrCSV_Write_File_Name.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsMaster.mclsTenpo
    Public gobjDbnri As New clsMaster.mclsDbnri
    Public gobjBunri As New clsMaster.mclsBunri
    Public gobjBumon As New clsMaster.mclsBumon
    Public gobjTanto As New clsMaster.mclsTanto
    Public gobjSiire As New clsMaster.mclsSiire
    Public gobjMaker As New clsMaster.mclsMaker
    Public gobjSyohn As New clsMaster.mclsSyohn
    Public gobjKmf As New clsMaster.mclsKmf
    Public gobjClass As New clsMaster.mclsClass
    Public gobjSname As New clsMaster.mclsSname
    Public gobjRegmf As New clsMaster.mclsRegmf
    Public gobjSystm As New clsMaster.mclsSystm
    Public gobj日付管理 As New cls日付管理.mcls日付管理
    Public gFrmMs_Get As New FrmMs_Get.mFrmMs_Get
    ''' <summary>
    ''' This single instance is shown with ShowDialog for every query pass, so parameters set for
    ''' one pass stay on it for the next. That is why the common-items builder starts with
    ''' subPara_new and fills every filter again before each pass.
    ''' </summary>
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    ''' <summary>The print-range screen's F-key panel, where the report shows its progress.</summary>
    Public gcntFP As cntFkeyPanel86.cntFkeyPanel86

    '-------------------------------------------------
    '環境設定
    '-------------------------------------------------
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
    ''' <summary>
    ''' When gintIniCSV_WRITE_Last is 1, the CSV save dialog starts in gstrIniCSV_WRITE_PATHLast.
    ''' That path is updated only after both the header and the items are written.
    ''' </summary>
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

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    '-------------------------------------------------
    '画面の状態
    '-------------------------------------------------
    Public gintRbnFlag1 As Integer
    ''' <summary>
    ''' Picks the period label in the CSV header line: 1 day, 2 week, 3 month, 4 quarter, 5 year, 6
    ''' period. Any other value gives an empty header line.
    ''' </summary>
    Public gintRbnFlag2 As Integer
    ''' <summary>1 preview, 2 print, 3 show the PDF just written.</summary>
    Public gintPrintType As Integer
    Public gblnItemTenpo As Boolean
    Public gblnGrup As Boolean
    Public gblnAllTenpo As Boolean

    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Wheat
    Public gcolFＣＳＶ As Color = Color.Black

    '-------------------------------------------------
    '画面定義
    '-------------------------------------------------
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    ''' <summary>
    ''' Declared with upper bound 20, so indices 0 to 20 exist. The filter code reads items 1 to 19,
    ''' and item 16 keeps its initial range as text instead of numbers.
    ''' </summary>
    Public gudt項目Data(20) As Frmプリント範囲.udt項目Data
    ''' <summary>
    ''' An upper bound of 2 gives three entries, indices 0 to 2. The radio-box converter writes to
    ''' whichever index it is given.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    ''' <summary>
    ''' Five header rows, indices 0 to 4, each holding up to 30 column names.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Public mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Public mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Public mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Public mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Public mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    '-------------------------------------------------
    '集計
    '-------------------------------------------------
    ''' <summary>The amounts of the row being added, for one level.</summary>
    Public Structure udtItemData
        Public intGrup As Integer
        Public intTENPO As Integer
        Public intMaker As Integer
        Public decZ_Uri_Kin, decZ_P_Kin, decZ_S_Kin, decZ_Ara_Kin, decZ_Uri_Nebik As Decimal
        Public decUri_Kin, decP_Kin, decS_Kin, decAra_Kin, decUri_Dkei, decZaiko_Ukei, decUri_Nebik As Decimal
    End Structure
    ''' <summary>
    ''' A single shared instance, so each row being added overwrites the previous row's amounts.
    ''' </summary>
    Public gItemData As udtItemData

    Public gdtbWork As New DataTable
    Public gdtbMain As New DataTable
    Public gdtbMainOther As New DataTable
    Public gdtbTenpoTotal As New DataTable
    Public gdtbSname As New DataTable

    ''' <summary>Division code of a store; 0 when the store is unknown.</summary>
    Public Function gFnc事業部ｺｰﾄﾞ取得(ByVal intTenpo As Integer) As Integer
        Return gobjTenpo.fnc事業部ｺｰﾄﾞ_get(intTenpo)
    End Function

    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        Return gobjTenpo.fnc店舗名称_get(intTenpo)
    End Function

    ''' <summary>Brand name; message 87 when the brand is not in the master.</summary>
    Public Function gFncﾒｰｶｰ名称取得(ByVal intMaker As Integer) As String
        With gobjMaker
            ' The maker object is shared. Its buffer is cleared, and slot 0 gets the company and
            ' code, before each lookup so that no earlier search values remain.
            .subメーカ_Clear_All()
            .mudtMAKER(0).mintKAISYA = gintIni会社
            .mudtMAKER(0).mintCD = intMaker
            If .fncメーカ_get() Then Return .mudtMAKER(0).mstrNM
        End With
        ' If both the master lookup and message 87 fail, the result is an empty string.
        If gobjCommDB.FncGET_MSG(87, 87) Then Return gobjCommDB.mstrMsg_1
        Return ""
    End Function

End Module
