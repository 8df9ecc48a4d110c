' A small, disabled form with no taskbar entry that starts the program, connects to the database
' and hosts the print-range screen gFrmプリント範囲 as a modal dialog. Main runs it. Load opens or
' adopts the connection, hands it and gobjCommDB to the shared helper objects and forms, copies
' the startup settings into globals, reads the screen definition and loads the company's system
' record. Shown wires the print-range form's events, passes it the definition arrays, builds its
' header and function-key panels, applies the command-line option and shows it modally; once that
' dialog returns this form closes itself. FormClosed writes a few settings back, ends the common
' session, closes the connection only if Load opened it and releases the globals.
#Region "Imports"

Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Disposed in Dispose only when disposal is explicit (disposing is True) and the container
    ''' exists.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#Region "メンバー変数"

    ''' <summary>
    ''' True only when Load opened the connection itself; FormClosed closes mcnnMate only in that
    ''' case, so a connection that was already open at load time is left open.
    ''' </summary>
    Private mblnDBOpen As Boolean               'DB状態決定フラグ


    '-------------------------------------------------
    'XML 
    '-------------------------------------------------
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Read in Shown: a non-blank Xmlプリンター here is placed in header field 11 of the print-range
    ''' form.
    ''' </summary>
    Public mXml画面定義 As XmlData

    Private mdecRec_Cnt As Decimal
    Private mdecRec_Cnt_M As Decimal
    Private mdecRec_Cnt_T As Decimal

    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer

    '-------------------------------------------------
    '定数
    '-------------------------------------------------

    ' F_キーファンクション定義
    Private Const C_F終了 As Integer = 1
    Private Const C_F中止 As Integer = 3
    Private Const C_F印刷 As Integer = 5
    Private Const C_F即印刷 As Integer = 6
    Private Const C_FＰＤＦ As Integer = 7
    Private Const C_FＣＳＶ As Integer = 8
    Private Const C_F実行 As Integer = 12
    ''' <summary>
    ''' Indexes 13–24 form a second bank of the function panel; this key and C_F設定 are labelled "F1
    ''' " and "F5 " there, 12 past the first-bank key with the same label.
    ''' </summary>
    Private Const C_F担当 As Integer = 13
    Private Const C_F設定 As Integer = 17

    ' データキー定義
    Private Const C_店舗 As Integer = 1
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    Private Const C_季節 As Integer = 19
    Private Const C_年月日 As Integer = 20

    ''' <summary>
    ''' Each data key k has a from/to pair at 2k-1 and 2k; for example 商品 (9) maps to 17 and 18, and
    ''' 年月日 (20) maps to 39 and 40.
    ''' </summary>
    Private Const C_店舗F As Integer = 1
    Private Const C_年月F As Integer = 3
    Private Const C_日付F As Integer = 5
    Private Const C_大分F As Integer = 7
    Private Const C_分類F As Integer = 9
    Private Const C_部門F As Integer = 11
    Private Const C_仕入先F As Integer = 13
    Private Const C_メーカーF As Integer = 15
    Private Const C_商品F As Integer = 17
    Private Const C_得意先F As Integer = 19
    Private Const C_担当者F As Integer = 21
    Private Const C_クラスF As Integer = 23
    Private Const C_委託F As Integer = 25
    Private Const C_レポートF As Integer = 27
    Private Const C_レジF As Integer = 29
    Private Const C_品番F As Integer = 31
    Private Const C_カラーF As Integer = 33
    Private Const C_サイズF As Integer = 35
    Private Const C_季節F As Integer = 37
    Private Const C_年月日F As Integer = 39
    Private Const C_店舗T As Integer = 2
    Private Const C_年月T As Integer = 4
    Private Const C_日付T As Integer = 6
    Private Const C_大分T As Integer = 8
    Private Const C_分類T As Integer = 10
    Private Const C_部門T As Integer = 12
    Private Const C_仕入先T As Integer = 14
    Private Const C_メーカーT As Integer = 16
    Private Const C_商品T As Integer = 18
    Private Const C_得意先T As Integer = 20
    Private Const C_担当者T As Integer = 22
    Private Const C_クラスT As Integer = 24
    Private Const C_委託T As Integer = 26
    Private Const C_レポートT As Integer = 28
    Private Const C_レジT As Integer = 30
    Private Const C_品番T As Integer = 32
    Private Const C_カラーT As Integer = 34
    Private Const C_サイズT As Integer = 36
    Private Const C_季節T As Integer = 38
    Private Const C_年月日T As Integer = 40

    ' チェックボックス
    Private Const C_チェック1 As Integer = 1
    Private Const C_チェック2 As Integer = 2

    ' ラジオボックス
    Private Const C_ラジオ1 As Integer = 1
    Private Const C_ラジオ2 As Integer = 2


    Private Const C_ヘッダー1 As Integer = 1
    Private Const C_ヘッダー2 As Integer = 2
    Private Const C_ヘッダー3 As Integer = 3
    Private Const C_ヘッダー4 As Integer = 4


    ''' <summary>
    ''' C_基本/C_バラ and C_前年/C_当年 are separate groups, which is why C_バラ and C_前年 can both be 1.
    ''' </summary>
    Private Const C_基本 As Integer = 0
    Private Const C_バラ As Integer = 1
    Private Const C_前年 As Integer = 1
    Private Const C_当年 As Integer = 2

#End Region
    '-------------------------------------------------
    '引数定義
    '-------------------------------------------------

    Private mstrCommand As String

#Region "フォームロード"
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for dialogs and COM-based controls.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()

        ' The message loop lasts as long as this form; Shown closes it after the print-range
        ' dialog returns, which ends the program.
        Call Application.Run(New mFrmSK3002) 'フォームの実行

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmSK3002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK3002"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Runs after the print-range dialog has returned. The three settings are stored on Xml初期設定
    ''' before psb共通終了 runs and before the connection is closed. Format pads the staff number, so 42
    ''' becomes "00042".
    ''' </summary>
    Private Sub mFrmSK3002_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'DBを閉じる
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        ' Only a connection opened by Load is closed here; one adopted from mcnnMate stays open.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
        ' Globals are cleared after the connection work above, because gobjCommDB is still needed
        ' until then.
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

        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        ' Disposed now, while its controls are alive, so the message boxes it owns let go of it here
        ' and not later in the finalizer.
        gFrmプリント範囲.Dispose()
        gFrmプリント範囲 = Nothing


    End Sub

    ''' <summary>
    ''' Everything the print-range form needs is prepared here, before Shown hands it over.
    ''' </summary>
    Private Sub mFrmSK3002_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '注意！！！
        'Shownではなく、Loadに!!!!!!!
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH


        'サーバー接続
        '共通開始処理
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the process at once, so FormClosed and its cleanup do not run on this
            ' path.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        '接続状態チェック
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        '共通変数のクラスにDbコネクションの参照を引き渡す 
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


        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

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

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        '日付時刻を取得
        '2009.01.08(木) 日付取得の為　共通関数へ
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time


        '環境設定

        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' The startup settings are copied into globals once; FormClosed writes only the staff
        ' number, staff level and last CSV write path back.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gstrName = gstrIni名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称

        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        '共通環境部分追加対応　2017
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

        '引数取得
        mstrCommand = Command()

        ' Shown later passes mstr画面定義_File and the gudt definition arrays to the print-range form.
        Call subXml_画面定義_Read()
        ' A broken screen definition has closed the form.
        If IsDisposed Then Exit Sub

        ''共通関数でクラス使用前に必ず設定を行う
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        ' The fiscal start and the closing day come from row 0 of the fetched system record.
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        Call subGetSnameNM()
    End Sub

    ''' <summary>
    ''' Shown fires once, so each handler is attached a single time.
    ''' </summary>
    Private Sub FrmSK3002_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        '----- プリント範囲 -----
        With gFrmプリント範囲

            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go


            ' The print-range form gets the same definition file name and arrays that Load
            ' prepared.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' The first item's Memo1 is the screen title. It is used with spaces for the header,
            ' and without full-width or half-width spaces for the caption. For example, a title
            ' "売上 一覧" gives the caption gstrPGMID & "売上一覧".
            gHeaderTitle = .gudt項目Data(0).mstrMemo1.TrimEnd()

            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" prints no padding, so 7 shows as "7"; slot 8 is set again further down with
            ' "00000".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()

            .CntFP.mcntFP_Init()

            ' Each key's enabled flag, label and colours are set by index; F3 and the two
            ' second-bank keys start disabled in the panel definition.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = Color.Red

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"

            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = Color.Black
            Dim IntI As Integer
            ' Fkey starts as a copy of the panel flags for indexes 1–24, before the panel is
            ' drawn.
            For IntI = 1 To 24
                .Fkey(IntI) = .CntFP.mcntFPintF_FUNC(IntI)
            Next

            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            ' Overwrites the earlier "####0" value, so staff 7 is shown as "00007".
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' After the panel is drawn, all eight defined keys, including F3 and the second-bank
            ' keys, are set True in Fkey before subFkey_Function runs.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            .subFkey_Function()

            ' Default check states are set first; subCommand_処理 may then mark a different option
            ' in radio group 2.
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm3_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
            Call subCommand_処理()
            ' ShowDialog blocks until the print-range form closes; closing this form then leads to
            ' FormClosed.
            .ShowDialog()

            Me.Close()
        End With

    End Sub

    ''' <summary>
    ''' Applies the first command argument to radio group 2, but only when that group's mintFlag is
    ''' 1.
    ''' </summary>
    Private Sub subCommand_処理()

        With gFrmプリント範囲

            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                ' A missing, non-numeric or zero argument selects option 6.
                If gudtCommandData(1).mstrConnand = Nothing Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                ElseIf Not IsNumeric(gudtCommandData(1).mstrConnand) Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                Else
                    ' Values 1 to 6 mark the option with the same number; for example "3" sets
                    ' mblnchkNm3_Chk. Any other number falls back to option 6. CInt rounds
                    ' decimals, so "2.6" picks option 3, and a number outside the Integer range
                    ' makes CInt throw.
                    Select Case CInt(gudtCommandData(1).mstrConnand)
                        Case 1
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True
                            Exit Sub
                        Case 2
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk = True
                            Exit Sub
                        Case 3
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True
                            Exit Sub
                        Case 4
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm4_Chk = True
                            Exit Sub
                        Case 5
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm5_Chk = True
                            Exit Sub
                        Case 6
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                            Exit Sub
                        Case Else
                            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                    End Select

                End If
            End If

        End With

    End Sub
#End Region
End Class
