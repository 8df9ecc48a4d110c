Imports DataDynamics.ActiveReports                                 '// DD-ActiveReports V3 の使用に必要な定義です
Imports DataDynamics.ActiveReports.Document                        '// DD-ActiveReports V3 の使用に必要な定義です

''' <summary>
''' RptSK3002_out の帳票出力に関する宣言部です
''' </summary>
''' <remarks></remarks>
Public Class RptSK3002_Out '// クラス名をシート名と合わして下さい。

    Inherits ActiveReport
    ''' <summary>
    ''' Condition kinds used as indexes into gudt項目Data. Sub検索条件格納 loops from 1 to C_年月日, so a kind
    ''' outside that range is never listed.
    ''' </summary>
    Private Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Kind 2 takes its range from txt年月From and txt年月To. Its Case adds a row only in period mode,
    ''' even when its mintFlag is 1.
    ''' </summary>
    Private Const C_年月 As Integer = 2
    ''' <summary>
    ''' Kind 3 reads txt日付From and txt日付To. These are the same two text boxes that FetchData and
    ''' GrpFTENPO_Format pass to CDate for the daily and period modes.
    ''' </summary>
    Private Const C_日付 As Integer = 3
    ''' <summary>
    ''' Kind 4 maps to txt大分類From and txt大分類To. Its Case adds a row only for mintFlag 1.
    ''' </summary>
    Private Const C_大分 As Integer = 4
    ''' <summary>
    ''' Kind 5 maps to txt分類From and txt分類To. Its Case adds a row only for mintFlag 1.
    ''' </summary>
    Private Const C_分類 As Integer = 5
    ''' <summary>
    ''' Kind 6 maps to txt部門From and txt部門To. Like the store, supplier, maker and season kinds, it
    ''' also adds a fixed "自由選択" row when its mintFlag is 10 or 11.
    ''' </summary>
    Private Const C_部門 As Integer = 6
    ''' <summary>
    ''' Kind 7 maps to txt仕入先From and txt仕入先To. It accepts mintFlag 1, 10 or 11.
    ''' </summary>
    Private Const C_仕入先 As Integer = 7
    ''' <summary>
    ''' Kind 8 maps to txtメーカーFrom and txtメーカーTo. It accepts mintFlag 1, 10 or 11.
    ''' </summary>
    Private Const C_メーカー As Integer = 8
    ''' <summary>
    ''' Kind 9 maps to txt商品From and txt商品To. Its Case adds a row only for mintFlag 1.
    ''' </summary>
    Private Const C_商品 As Integer = 9
    ''' <summary>
    ''' Kind 10 maps to txt得意先From and txt得意先To. Its Case adds a row only for mintFlag 1.
    ''' </summary>
    Private Const C_得意先 As Integer = 10
    ''' <summary>
    ''' Kind 11 maps to txt担当者From and txt担当者To. Its Case adds a row only for mintFlag 1.
    ''' </summary>
    Private Const C_担当者 As Integer = 11
    Private Const C_担当者変更 As Integer = 91
    ''' <summary>
    ''' Kinds 12 to 19 each map to one From/To text-box pair on gFrmプリント範囲, in the order the Select
    ''' lists them.
    ''' </summary>
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    ''' <summary>
    ''' Kind 16 reads txt品番To through the spelling txt品番to. VB identifiers ignore case, so both
    ''' spellings name the same control.
    ''' </summary>
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    ''' <summary>
    ''' Kind 19 is the last kind that also turns mintFlag 10 or 11 into a fixed "自由選択" row.
    ''' </summary>
    Private Const C_季節 As Integer = 19
    ''' <summary>
    ''' C_年月日 is also the upper bound of the loop in Sub検索条件格納. Any kind numbered above it would not
    ''' be visited unless that bound moves with it.
    ''' </summary>
    Private Const C_年月日 As Integer = 20
    ''' <summary>
    ''' Cursor into gdtbMain for FetchData. It is zero only when the object is created, and
    ''' DataInitialize does not reset it, so each print run needs a new instance.
    ''' </summary>
    Dim mintI As Integer = 0

    ''' <summary>
    ''' Counter for alternate-row shading. DataInitialize sets it to 0 before printing starts.
    ''' </summary>
    Dim mintShadeCount As Integer = 1



    Dim mintGyo As Integer                          '// PrintLineの現在行

    Dim mintDataMax As Integer                      '// データ検索結果

    ''' <summary>
    ''' Read once when the report object is built, so gdtbMain must hold every row before New is
    ''' called. Rows added later are never fetched, and an empty table makes the first FetchData end
    ''' the report.
    ''' </summary>
    Dim mintDetailMax As Integer = gdtbMain.Rows.Count


    Dim mintMaxPage As Integer                      '// 集計最大ページ

    ''' <summary>
    ''' DataInitialize resets this to 0 before the first row is fetched.
    ''' </summary>
    Dim mintPage As Integer                         '//　ページ数


    ''' <summary>
    ''' DataInitialize sets this to True before printing starts.
    ''' </summary>
    Dim mbln1LinePrint As Boolean                   '//

    ''' <summary>Row stored by FetchData.</summary>
    Dim mRow_Main As DataRow                        '//データ行
    '*******************************************************************************
    '　　機能：　INIT
    '　　引数：　なし
    '　戻り値：　なし
    '*******************************************************************************

    Public Sub New()
        ' InitializeReport runs in the constructor so every WithEvents field is set before the
        ' report raises DataInitialize, FetchData or Format.
        MyBase.New()
        '基本
        Me.InitializeReport()


    End Sub
    '******************************************************************************
    'プロパティ
    '******************************************************************************
#Region "プロパティ"
    '=======================================
    'フィールド
    '=======================================

    '=======================================
    'セクション
    '=======================================
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    ''' <summary>
    ''' Every section field is filled by name in InitializeReport. The WithEvents fields Detail and
    ''' GrpFTENPO carry the Format handlers in this class.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    ''' <summary>
    ''' GrpHead holds the column captions lblH1 to lblH30 and the ten condition slots lbl1 to lbl10.
    ''' It also holds lbl11 and lbl12. The DataInitialize helpers write into these labels.
    ''' </summary>
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHTOTAL As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    ''' <summary>
    ''' Detail_Format handles this section. It runs once per row that FetchData supplies, after the
    ''' fields for that row are set.
    ''' </summary>
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    ''' <summary>
    ''' GrpFTENPO_Format handles this section. DataInitialize forces it visible, so a store footer
    ''' prints for each group.
    ''' </summary>
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
    ''' <summary>
    ''' No code in this class reads or writes the controls of this section after they are bound.
    ''' </summary>
    Private WithEvents GrpFTOTAL As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    ''' <summary>
    ''' DataInitialize hides this section, so the controls bound from it are not printed.
    ''' </summary>
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    '=======================================
    'コントロール
    '=======================================
    '//**ヘッダー部***
    Private lblH19 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The thirty labels lblH1 to lblH30 sit in GrpHead in a mixed order. subヘッダー項目設定処理 copies
    ''' their captions in numeric order, each from its own mstrHeaderNm field.
    ''' </summary>
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblF_NM As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lblH_TENPO_CD and lblH_TENPO_NM are GrpHead labels. Detail_Format reads the Text of
    ''' lblH_TENPO_NM into each detail bookmark.
    ''' </summary>
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH26 As DataDynamics.ActiveReports.Label
    Private lblH27 As DataDynamics.ActiveReports.Label
    Private lblH28 As DataDynamics.ActiveReports.Label
    Private lblH29 As DataDynamics.ActiveReports.Label
    Private lblH30 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Condition slot n uses lblN for the name, lblNFrom for the From text, and lblNKara and lblNTo
    ''' for the To side. Sub検索条件設定 fills slot n from row n − 1 of the sorted condition table.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' A Kara label and its To label are made visible together, and only for a condition row whose
    ''' TOFLAG is 1.
    ''' </summary>
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lbl12 shows the chosen period caption and lbl11 the first radio group's caption. Each is
    ''' made visible only when its group's mintFlag is 1.
    ''' </summary>
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line8 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Line17 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line41 As DataDynamics.ActiveReports.Line
    Private Line42 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line As DataDynamics.ActiveReports.Line
    '//***Detail部***
    Private txtZ_URI_KIN As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' FetchData writes an empty RANK for a rank of 9999, so this box prints blank for those rows.
    ''' </summary>
    Private txtRANK As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Detail_Format places the Text of this box in the last bookmark level.
    ''' </summary>
    Private txtMAKER_NM As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' This box carries the eight-character key that FetchData builds: three digits of GRUP and
    ''' then five digits of TENPO. Detail_Format and GrpFTENPO_Format split it by character
    ''' position.
    ''' </summary>
    Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    Private txtZ_P_KIN As DataDynamics.ActiveReports.TextBox
    Private txtZ_S_KIN As DataDynamics.ActiveReports.TextBox
    Private txtZ_P_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtZ_S_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtZ_ARA_KIN As DataDynamics.ActiveReports.TextBox
    Private txtZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtP_KIN As DataDynamics.ActiveReports.TextBox
    Private txtS_KIN As DataDynamics.ActiveReports.TextBox
    Private txtP_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtS_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtURI_KIN As DataDynamics.ActiveReports.TextBox
    Private txtARA_KIN As DataDynamics.ActiveReports.TextBox
    Private txtURI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtRIEKI_RITU As DataDynamics.ActiveReports.TextBox
    Private txtZAIKO_K_DAYS As DataDynamics.ActiveReports.TextBox
    Private Line22 As DataDynamics.ActiveReports.Line
    Private Line23 As DataDynamics.ActiveReports.Line
    Private Line24 As DataDynamics.ActiveReports.Line
    Private Line25 As DataDynamics.ActiveReports.Line
    Private Line26 As DataDynamics.ActiveReports.Line
    Private Line27 As DataDynamics.ActiveReports.Line
    Private Line28 As DataDynamics.ActiveReports.Line
    Private Line29 As DataDynamics.ActiveReports.Line
    Private Line30 As DataDynamics.ActiveReports.Line
    Private Line31 As DataDynamics.ActiveReports.Line
    Private Line32 As DataDynamics.ActiveReports.Line
    Private Line33 As DataDynamics.ActiveReports.Line
    Private Line34 As DataDynamics.ActiveReports.Line
    Private Line35 As DataDynamics.ActiveReports.Line
    Private Line36 As DataDynamics.ActiveReports.Line
    Private Line37 As DataDynamics.ActiveReports.Line
    Private Line38 As DataDynamics.ActiveReports.Line
    Private Line39 As DataDynamics.ActiveReports.Line
    Private Line40 As DataDynamics.ActiveReports.Line
    Private Line63 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' URI_DKEI, ZAIKO_UKEI and URI_NEBIK are assigned the raw row values in FetchData, not a
    ''' formatted string like the other amount fields.
    ''' </summary>
    Private txtURI_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtZAIKO_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtURI_NEBIK As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' GrpFTENPO_Format overwrites the Text of this box and the other TENPO ratio boxes. It
    ''' computes them from the footer amount boxes.
    ''' </summary>
    Private txtTENPO_ZAIKO_K_DAYS As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_RIEKI_RITU As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_ARA_KIN As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' GrpFTENPO_Format reads this box with CDec as the numerator for several ratios. It also adds
    ''' the box to txtTENPO_URI_NEBIK as the divisor for days of stock.
    ''' </summary>
    Private txtTENPO_URI_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_S_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_P_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_S_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_P_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_Z_ARA_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_Z_S_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_Z_P_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_Z_S_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_Z_P_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_Z_URI_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private txtF_NM_KEI As DataDynamics.ActiveReports.TextBox
    Private Line43 As DataDynamics.ActiveReports.Line
    Private Line44 As DataDynamics.ActiveReports.Line
    Private Line45 As DataDynamics.ActiveReports.Line
    Private Line46 As DataDynamics.ActiveReports.Line
    Private Line47 As DataDynamics.ActiveReports.Line
    Private Line48 As DataDynamics.ActiveReports.Line
    Private Line49 As DataDynamics.ActiveReports.Line
    Private Line50 As DataDynamics.ActiveReports.Line
    Private Line51 As DataDynamics.ActiveReports.Line
    Private Line52 As DataDynamics.ActiveReports.Line
    Private Line53 As DataDynamics.ActiveReports.Line
    Private Line54 As DataDynamics.ActiveReports.Line
    Private Line55 As DataDynamics.ActiveReports.Line
    Private Line56 As DataDynamics.ActiveReports.Line
    Private Line57 As DataDynamics.ActiveReports.Line
    Private Line58 As DataDynamics.ActiveReports.Line
    Private Line59 As DataDynamics.ActiveReports.Line
    Private Line60 As DataDynamics.ActiveReports.Line
    Private Line61 As DataDynamics.ActiveReports.Line
    Private Line62 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' GrpFTENPO_Format reads these three footer amounts with CDec for the margin and days-of-stock
    ''' figures.
    ''' </summary>
    Private txtTENPO_URI_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_ZAIKO_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URI_NEBIK As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' The GrpFTOTAL boxes are bound in InitializeReport. No handler in this class changes their
    ''' text.
    ''' </summary>
    Private txtTOTAL_ZAIKO_K_DAYS As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_RIEKI_RITU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_URI_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARA_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_URI_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_S_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_P_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_S_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_P_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_Z_ARA_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_Z_S_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_Z_P_KOUSEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_Z_S_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_Z_P_KIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_Z_URI_KIN As DataDynamics.ActiveReports.TextBox
    Private TextBox16 As DataDynamics.ActiveReports.TextBox
    Private TextBox17 As DataDynamics.ActiveReports.TextBox
    Private TextBox18 As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line64 As DataDynamics.ActiveReports.Line
    Private Line65 As DataDynamics.ActiveReports.Line
    Private Line66 As DataDynamics.ActiveReports.Line
    Private Line67 As DataDynamics.ActiveReports.Line
    Private Line68 As DataDynamics.ActiveReports.Line
    Private Line69 As DataDynamics.ActiveReports.Line
    Private Line70 As DataDynamics.ActiveReports.Line
    Private Line71 As DataDynamics.ActiveReports.Line
    Private Line72 As DataDynamics.ActiveReports.Line
    Private Line73 As DataDynamics.ActiveReports.Line
    Private Line74 As DataDynamics.ActiveReports.Line
    Private Line75 As DataDynamics.ActiveReports.Line
    Private Line76 As DataDynamics.ActiveReports.Line
    Private Line77 As DataDynamics.ActiveReports.Line
    Private Line78 As DataDynamics.ActiveReports.Line
    Private Line79 As DataDynamics.ActiveReports.Line
    Private Line80 As DataDynamics.ActiveReports.Line
    Private Line81 As DataDynamics.ActiveReports.Line
    Private txtTOTAL_URI_DKEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ZAIKO_UKEI As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_URI_NEBIK As DataDynamics.ActiveReports.TextBox
    Private Line82 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' These are the ReportFooter controls. DataInitialize hides that section.
    ''' </summary>
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private TextBox6 As DataDynamics.ActiveReports.TextBox
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private TextBox8 As DataDynamics.ActiveReports.TextBox
    Private TextBox9 As DataDynamics.ActiveReports.TextBox
    Private TextBox10 As DataDynamics.ActiveReports.TextBox
    Private TextBox11 As DataDynamics.ActiveReports.TextBox
    Private TextBox12 As DataDynamics.ActiveReports.TextBox
    Private TextBox13 As DataDynamics.ActiveReports.TextBox
    Private TextBox14 As DataDynamics.ActiveReports.TextBox
    Private TextBox15 As DataDynamics.ActiveReports.TextBox
    Private TextBox20 As DataDynamics.ActiveReports.TextBox
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Line83 As DataDynamics.ActiveReports.Line
    Private Line84 As DataDynamics.ActiveReports.Line
    Private Line85 As DataDynamics.ActiveReports.Line
    Private Line86 As DataDynamics.ActiveReports.Line
    Private Line87 As DataDynamics.ActiveReports.Line
    Private Line88 As DataDynamics.ActiveReports.Line
    Private Line89 As DataDynamics.ActiveReports.Line
    Private Line90 As DataDynamics.ActiveReports.Line
    Private Line91 As DataDynamics.ActiveReports.Line
    Private Line92 As DataDynamics.ActiveReports.Line
    Private Line93 As DataDynamics.ActiveReports.Line
    Private Line94 As DataDynamics.ActiveReports.Line
    Private Line95 As DataDynamics.ActiveReports.Line
    Private Line96 As DataDynamics.ActiveReports.Line
    Private Line97 As DataDynamics.ActiveReports.Line
    Private Line98 As DataDynamics.ActiveReports.Line
    Private Line99 As DataDynamics.ActiveReports.Line
    Private Line100 As DataDynamics.ActiveReports.Line
    Private TextBox21 As DataDynamics.ActiveReports.TextBox
    Private TextBox22 As DataDynamics.ActiveReports.TextBox
    Private TextBox23 As DataDynamics.ActiveReports.TextBox
    Private Line101 As DataDynamics.ActiveReports.Line
    Private Line102 As DataDynamics.ActiveReports.Line
#End Region

#Region "Active Reports デザイナで生成されたコード"

    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です
    'ActiveReports デザイナを使用して変更します。
    'コード エディタを使って変更しないでください。
    Public Sub InitializeReport()
        ' Loads the layout embedded under the resource name "SK3002.RptSK3002_Out.rpx". Renaming
        ' the namespace or the file changes that name, and the layout no longer loads.
        Me.LoadLayout(Me.GetType(), "SK3002.RptSK3002_Out.rpx")
        ' Sections are looked up by name and must exist in the layout under exactly these names.
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        ' Each cast fails with InvalidCastException if the layout stores a section of another kind
        ' under this name.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ' The group sections are fetched one by one, so renaming a group in the layout breaks this
        ' lookup even when the section order stays the same.
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTOTAL = CType(Me.Sections("GrpHTOTAL"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.GrpFTOTAL = CType(Me.Sections("GrpFTOTAL"), DataDynamics.ActiveReports.GroupFooter)
        ' GroupFooter1 is bound here, but no control of it is taken by position below.
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' Controls are taken by position in each section's collection, so this list must follow
        ' the control order saved in the layout file. Reordering controls there binds the wrong
        ' control or throws InvalidCastException.
        Me.lblH19 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        ' Index 20 of GrpHead must be a TextBox. All the indexes around it hold Labels or Lines,
        ' so moving a control in the layout shifts the cast types.
        Me.txtHead = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Line)
        ' Index 33 holds lblF_NM. The indexes right after it hold the store code and store name
        ' labels that the bookmark in Detail_Format reads.
        Me.lblF_NM = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        ' Indexes 46 to 85 hold the forty labels of condition slots 1 to 10. Sub検索条件設定 addresses
        ' them only through these field names.
        Me.lbl1 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Line)
        ' lbl12 is index 87 and lbl11 is index 88. sub検索条件設定処理 writes the two radio captions into
        ' them.
        Me.lbl12 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Label)
        Me.Line3 = CType(Me.GrpHead.Controls(89), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.GrpHead.Controls(90), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.GrpHead.Controls(91), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GrpHead.Controls(92), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GrpHead.Controls(93), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GrpHead.Controls(94), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHead.Controls(95), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GrpHead.Controls(96), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GrpHead.Controls(97), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GrpHead.Controls(98), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GrpHead.Controls(99), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.GrpHead.Controls(100), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.GrpHead.Controls(101), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GrpHead.Controls(102), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GrpHead.Controls(103), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GrpHead.Controls(104), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.GrpHead.Controls(105), DataDynamics.ActiveReports.Line)
        Me.Line41 = CType(Me.GrpHead.Controls(106), DataDynamics.ActiveReports.Line)
        Me.Line42 = CType(Me.GrpHead.Controls(107), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GrpHead.Controls(108), DataDynamics.ActiveReports.Line)
        ' Index 109 is the last control taken from GrpHead, so the layout's GrpHead must hold at
        ' least 110 controls.
        Me.Line = CType(Me.GrpHead.Controls(109), DataDynamics.ActiveReports.Line)
        ' Detail controls are also taken by position. Indexes 0 to 41 must match the order in the
        ' layout.
        Me.txtZ_URI_KIN = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtRANK = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtMAKER_NM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        ' Index 3 must be the key box. If another box lands here, the Mid-based splitting in
        ' Detail_Format and GrpFTENPO_Format reads the wrong text, and CInt can throw.
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_P_KIN = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_S_KIN = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_P_KOUSEI = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_S_KOUSEI = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtZ_ARA_KIN = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtZENNEN = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtP_KIN = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtS_KIN = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtP_KOUSEI = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtS_KOUSEI = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_KIN = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtARA_KIN = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_KOUSEI = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtRIEKI_RITU = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO_K_DAYS = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line22 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line25 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line35 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line38 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.Line)
        ' The three Detail boxes added last sit at indexes 39 to 41, after the nineteen lines at
        ' 19 to 38.
        Me.txtURI_DKEI = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO_UKEI = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtURI_NEBIK = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.TextBox)
        ' Store-footer controls are taken by position. GrpFTENPO_Format reads and writes several
        ' of them by these names.
        Me.txtTENPO_ZAIKO_K_DAYS = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_RIEKI_RITU = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URI_KOUSEI = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ARA_KIN = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        ' Index 4 is the footer sales amount. GrpFTENPO_Format reads it as text in the ratio and
        ' days calculations.
        Me.txtTENPO_URI_KIN = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_S_KOUSEI = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_P_KOUSEI = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_S_KIN = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_P_KIN = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ZENNEN = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_ARA_KIN = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_S_KOUSEI = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_P_KOUSEI = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_S_KIN = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_P_KIN = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_Z_URI_KIN = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.TextBox)
        ' Indexes 16 to 18 are the store code, the store name and the "[店舗計]"/"[事業部計]" label box.
        Me.txtTENPO_CD = CType(Me.GrpFTENPO.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_NM = CType(Me.GrpFTENPO.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtF_NM_KEI = CType(Me.GrpFTENPO.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line43 = CType(Me.GrpFTENPO.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.GrpFTENPO.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.GrpFTENPO.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.GrpFTENPO.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.GrpFTENPO.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line48 = CType(Me.GrpFTENPO.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line49 = CType(Me.GrpFTENPO.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line50 = CType(Me.GrpFTENPO.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line51 = CType(Me.GrpFTENPO.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line52 = CType(Me.GrpFTENPO.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GrpFTENPO.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GrpFTENPO.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line55 = CType(Me.GrpFTENPO.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GrpFTENPO.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line57 = CType(Me.GrpFTENPO.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GrpFTENPO.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GrpFTENPO.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GrpFTENPO.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GrpFTENPO.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GrpFTENPO.Controls(38), DataDynamics.ActiveReports.Line)
        ' Indexes 39 to 41 are the footer URI_DKEI, ZAIKO_UKEI and URI_NEBIK boxes that
        ' GrpFTENPO_Format reads with CDec.
        Me.txtTENPO_URI_DKEI = CType(Me.GrpFTENPO.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ZAIKO_UKEI = CType(Me.GrpFTENPO.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URI_NEBIK = CType(Me.GrpFTENPO.Controls(41), DataDynamics.ActiveReports.TextBox)
        ' The grand-total footer uses its own index series from 0. It follows the same column
        ' order as the store footer for the first sixteen boxes.
        Me.txtTOTAL_ZAIKO_K_DAYS = CType(Me.GrpFTOTAL.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_RIEKI_RITU = CType(Me.GrpFTOTAL.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_URI_KOUSEI = CType(Me.GrpFTOTAL.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARA_KIN = CType(Me.GrpFTOTAL.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_URI_KIN = CType(Me.GrpFTOTAL.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_S_KOUSEI = CType(Me.GrpFTOTAL.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_P_KOUSEI = CType(Me.GrpFTOTAL.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_S_KIN = CType(Me.GrpFTOTAL.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_P_KIN = CType(Me.GrpFTOTAL.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ZENNEN = CType(Me.GrpFTOTAL.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_Z_ARA_KIN = CType(Me.GrpFTOTAL.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_Z_S_KOUSEI = CType(Me.GrpFTOTAL.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_Z_P_KOUSEI = CType(Me.GrpFTOTAL.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_Z_S_KIN = CType(Me.GrpFTOTAL.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_Z_P_KIN = CType(Me.GrpFTOTAL.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_Z_URI_KIN = CType(Me.GrpFTOTAL.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.TextBox16 = CType(Me.GrpFTOTAL.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.TextBox17 = CType(Me.GrpFTOTAL.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.TextBox18 = CType(Me.GrpFTOTAL.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTOTAL.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line64 = CType(Me.GrpFTOTAL.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.GrpFTOTAL.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.GrpFTOTAL.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.GrpFTOTAL.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line68 = CType(Me.GrpFTOTAL.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.GrpFTOTAL.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line70 = CType(Me.GrpFTOTAL.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line71 = CType(Me.GrpFTOTAL.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line72 = CType(Me.GrpFTOTAL.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line73 = CType(Me.GrpFTOTAL.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line74 = CType(Me.GrpFTOTAL.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line75 = CType(Me.GrpFTOTAL.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line76 = CType(Me.GrpFTOTAL.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line77 = CType(Me.GrpFTOTAL.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line78 = CType(Me.GrpFTOTAL.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line79 = CType(Me.GrpFTOTAL.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line80 = CType(Me.GrpFTOTAL.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line81 = CType(Me.GrpFTOTAL.Controls(37), DataDynamics.ActiveReports.Line)
        ' In GrpFTOTAL the three extra amount boxes sit at 38 to 40, one place earlier than in the
        ' store footer.
        Me.txtTOTAL_URI_DKEI = CType(Me.GrpFTOTAL.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ZAIKO_UKEI = CType(Me.GrpFTOTAL.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_URI_NEBIK = CType(Me.GrpFTOTAL.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.Line82 = CType(Me.GrpFTOTAL.Controls(41), DataDynamics.ActiveReports.Line)
        ' ReportFooter controls start again at index 0. The highest index taken is 40.
        Me.TextBox = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.TextBox3 = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox5 = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox6 = CType(Me.ReportFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.TextBox7 = CType(Me.ReportFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.TextBox8 = CType(Me.ReportFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.TextBox9 = CType(Me.ReportFooter.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.TextBox10 = CType(Me.ReportFooter.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.TextBox11 = CType(Me.ReportFooter.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.TextBox12 = CType(Me.ReportFooter.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.TextBox13 = CType(Me.ReportFooter.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.TextBox14 = CType(Me.ReportFooter.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.TextBox15 = CType(Me.ReportFooter.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.TextBox20 = CType(Me.ReportFooter.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.Line4 = CType(Me.ReportFooter.Controls(17), DataDynamics.ActiveReports.Line)
        Me.Line83 = CType(Me.ReportFooter.Controls(18), DataDynamics.ActiveReports.Line)
        Me.Line84 = CType(Me.ReportFooter.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line85 = CType(Me.ReportFooter.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line86 = CType(Me.ReportFooter.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line87 = CType(Me.ReportFooter.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line88 = CType(Me.ReportFooter.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line89 = CType(Me.ReportFooter.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line90 = CType(Me.ReportFooter.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line91 = CType(Me.ReportFooter.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line92 = CType(Me.ReportFooter.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line93 = CType(Me.ReportFooter.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line94 = CType(Me.ReportFooter.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line95 = CType(Me.ReportFooter.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line96 = CType(Me.ReportFooter.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line97 = CType(Me.ReportFooter.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line98 = CType(Me.ReportFooter.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line99 = CType(Me.ReportFooter.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line100 = CType(Me.ReportFooter.Controls(35), DataDynamics.ActiveReports.Line)
        Me.TextBox21 = CType(Me.ReportFooter.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.TextBox22 = CType(Me.ReportFooter.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.TextBox23 = CType(Me.ReportFooter.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.Line101 = CType(Me.ReportFooter.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line102 = CType(Me.ReportFooter.Controls(40), DataDynamics.ActiveReports.Line)
    End Sub

#End Region


#Region " Procedure & Sub "

    ''' <summary>
    ''' Runs once before the first FetchData. It fills the condition and column-header labels,
    ''' declares the unbound fields, and resets the counters.
    ''' </summary>
    Private Sub RptSK3002_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) _
                                            Handles MyBase.DataInitialize

        ' Runs before the fields are added. It fills the condition labels in GrpHead from the
        ' print-range form and the radio-button captions.
        Call sub検索条件設定処理()

        ' Copies the column captions from gudt帳票ヘッダー項目Data element 1 into the GrpHead labels. It
        ' only sets label text, so its place before the Fields.Add calls does not matter.
        Call subヘッダー項目設定処理()

        ' The store footer always prints, and the report footer never does in this report.
        Me.GrpFTENPO.Visible = True
        ' Hiding the report footer here, before any row is fetched, keeps its section from being
        ' laid out at the end.
        Me.ReportFooter.Visible = False
        '// フィールド設定
        Fields.Add("PGMID")
        ' Each field that FetchData or this handler assigns by name must be added in this block
        ' first. The names are unbound fields that the report fills by hand instead of from a data
        ' source.
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")

        ' H_TENPO_CD and H_TENPO_NM are reassigned on every fetch. A total row gives them the
        ' division or grand-total values.
        Fields.Add("H_TENPO_CD")


        Fields.Add("H_TENPO_NM")
        ' TENPO_KEY holds the eight-character group-and-store key built on each fetch.
        Fields.Add("TENPO_KEY")

        Fields.Add("RANK")
        Fields.Add("MAKER_NM")

        ' The Z_ fields hold the row's Z_ amounts and their shares of the matching gdtbTenpoTotal
        ' row.
        Fields.Add("Z_URI_KIN")
        Fields.Add("Z_P_KIN")
        Fields.Add("Z_P_KOUSEI")

        Fields.Add("Z_S_KIN")
        Fields.Add("Z_S_KOUSEI")

        Fields.Add("Z_ARA_KIN")
        ' ZENNEN is the ratio of the row's URI_KIN to its Z_URI_KIN, formatted as a percentage
        ' string.
        Fields.Add("ZENNEN")

        ' P_KIN and S_KIN, with their KOUSEI shares, follow the same pattern as the Z_ pair.
        Fields.Add("P_KIN")
        Fields.Add("P_KOUSEI")

        Fields.Add("S_KIN")
        Fields.Add("S_KOUSEI")

        ' URI_KOUSEI is the row's URI_KIN as a share of the total row's URI_KIN.
        Fields.Add("URI_KIN")
        Fields.Add("ARA_KIN")
        Fields.Add("URI_KOUSEI")
        '' 追加 Start 2004.11.24
        Fields.Add("RIEKI_RITU")
        ' ZAIKO_K_DAYS is derived in FetchData from ZAIKO_UKEI, URI_KIN and URI_NEBIK and the
        ' period's day count.
        Fields.Add("ZAIKO_K_DAYS")
        Fields.Add("ZAIKO_UKEI")
        Fields.Add("URI_NEBIK")
        Fields.Add("URI_DKEI")
        '' 追加 End 2004.11.14

        Fields.Add("SUBTITLE")
        ' F_NM and F_NM_KEI take "事業部：" and "[事業部計]" on division-total rows, and the store wording
        ' on all other rows.
        Fields.Add("F_NM")
        Fields.Add("F_NM_KEI")

        ' Restarts the alternating shading count used by Detail_Format.
        mintShadeCount = 0              ' 初期化をする(すべてのページを印字するとき。)

        ' Page and line counters start from zero for this run.
        mintPage = 0                         '// 現在のページをクリア
        mintGyo = 0                         '// 現在行をクリア

        ' The flag is set before printing starts.
        mbln1LinePrint = True


        ' Header values that stay the same on every page are set once here, not on each fetch.
        Fields("PGMID").Value = gstrPGMID
        ' gstrPGMID and gstrVER are read once here. Changing them during printing does not change
        ' pages already being produced.
        Fields("VER").Value = gstrVER
        ' "#######0" prints the sequence number with no separators, and zero as "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The print time is taken once, when data initialization runs, so every page shows the
        ' same time.
        Fields("DATE").Value = Format(Now(), "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' The progress maximum is the number of detail rows. FetchData moves the current position
        ' after each row.
        gcntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub
    ''' <summary>
    ''' For each record the report asks for, this handler copies row mintI of gdtbMain into the
    ''' unbound fields. It sets the title by period mode, builds the group/store key and names,
    ''' formats the amounts, and derives the share, margin and days-of-stock figures. Then it
    ''' advances mintI and the progress bar. When mintI passes the last row, it sets EOF and stops.
    ''' </summary>
    Private Sub RptSK3002_Out_FetchData(ByVal sender As Object, _
                               ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) _
                               Handles MyBase.FetchData

        ' New Object(1) gives two elements, indexes 0 and 1, one for each key column.
        Dim oAryData() As Object = New Object(1) {}
        ' oAry is a separate two-part key, used only for the gdtbSname lookup on division-total
        ' rows.
        Dim oAry(1) As Object
        ' DROW is reused for each gdtbTenpoTotal lookup in this call, and each ratio block
        ' replaces it.
        Dim DROW As DataRow     '**検索結果数**

        ' The two dates are local, so each fetch computes its period fresh from the current mode.
        Dim dte開始日付 As Date
        Dim dte終了日付 As Date

        '-------------------------------------------------------------------
        '処理説明
        '　対象データの終端まで、ループするなら、EOFに_NO を設定
        '　繰り返しの最後のデータならば、eOF に _YES を設定

        If mintI > mintDetailMax - 1 Then
            ' Returning with EOF True ends the detail stream. Because mintI is not reset, any
            ' later FetchData on the same instance also returns EOF.
            eArgs.EOF = True
            Exit Sub
        End If
        ' Every column read below comes from this row. GRUP, TENPO, RANK and MAKER pass through
        ' CInt, and the money columns through CDec, so none of them may hold DBNull.
        mRow_Main = gdtbMain.Rows(mintI)


        '//帳票ヘッダー項目設定処理

        If gintRbnFlag2 = 1 Then
            ' The title is rewritten on every fetch, but with the same value each time, since
            ' gintRbnFlag2 does not change during the run. For a mode outside 1 to 6, neither
            ' TITLE nor SUBTITLE is assigned.
            Fields("TITLE").Value = gHeaderTitle & "（日次）"
            Fields("SUBTITLE").Value = "日計"

        ElseIf gintRbnFlag2 = 2 Then
            Fields("TITLE").Value = gHeaderTitle & "（週）"
            Fields("SUBTITLE").Value = "週計"

        ElseIf gintRbnFlag2 = 3 Then
            Fields("TITLE").Value = gHeaderTitle & "（月次）"
            Fields("SUBTITLE").Value = "月計"

        ElseIf gintRbnFlag2 = 4 Then
            Fields("TITLE").Value = gHeaderTitle & "（4半期）"
            Fields("SUBTITLE").Value = "4半期計"

        ElseIf gintRbnFlag2 = 5 Then
            Fields("TITLE").Value = gHeaderTitle & "（年次）"
            Fields("SUBTITLE").Value = "年計"

        ElseIf gintRbnFlag2 = 6 Then
            Fields("TITLE").Value = gHeaderTitle & "（期間）"
            Fields("SUBTITLE").Value = "期間計"

        End If


        '//明細項目設定処理

        Fields("TENPO_KEY").Value = Format(mRow_Main("GRUP"), "000") & Format(mRow_Main("TENPO"), "00000")

        ' A TENPO of 99999 marks a total row. With a GRUP other than 0 and 999 it is a division
        ' total; with GRUP 999 (next branch) it is the total of all stores. Every other row,
        ' including GRUP 0 with TENPO 99999, is treated as a single store. And evaluates all three
        ' CInt calls, so GRUP and TENPO must both be non-null.
        If CInt(mRow_Main("GRUP")) <> 0 And CInt(mRow_Main("GRUP")) <> 999 And CInt(mRow_Main("TENPO")) = 99999 Then

            ' Division-total row: the group number stands in the code column and the division name
            ' in the name column.
            Fields("F_NM").Value = "事業部："

            ' F_NM_KEI feeds the caption in the store footer, which is txtF_NM_KEI at index 18 of
            ' GrpFTENPO.
            Fields("F_NM_KEI").Value = "[事業部計]"

            ' "##0" prints the group without leading zeros. For example, GRUP 12 prints "12" here,
            ' while the key built above holds "012".
            Fields("H_TENPO_CD").Value = Format(mRow_Main("GRUP"), "##0")

            ' The first key part is the fixed value 30. The lookup finds a row only when
            ' gdtbSname's first key column holds 30.
            oAry(0) = 30
            oAry(1) = mRow_Main("GRUP")   'Z_GRP_CD
            ' Division name lookup on gdtbSname. That table's primary key must be two columns,
            ' matched here by the fixed value 30 and then GRUP. Find throws if the table has no
            ' primary key.
            Dim DR各計 As DataRow = gdtbSname.Rows.Find(oAry)
            ' A division with no row in gdtbSname falls back to message 87 for its name.
            If DR各計 Is Nothing Then
                ' FncGET_MSG fills mstrMsg_1 on the shared gobjCommDB object, and the next line
                ' reads it from there.
                With gobjCommDB
                    ' When no name row exists, message 87 is used instead. If FncGET_MSG returns
                    ' False, H_TENPO_NM is not assigned in this call.
                    If .FncGET_MSG(87, 87) = True Then
                        Fields("H_TENPO_NM").Value = .mstrMsg_1
                    End If
                End With
            Else
                ' NM must be non-null because CStr throws on DBNull.
                Fields("H_TENPO_NM").Value = CStr(DR各計("NM"))
            End If


        ElseIf (CInt(mRow_Main("GRUP")) = 999) And (CInt(mRow_Main("TENPO")) = 99999) Then

            ' The row with GRUP 999 and TENPO 99999 prints with the store wording.
            Fields("F_NM").Value = "店舗："

            Fields("F_NM_KEI").Value = "[店舗計]"

            ' The code column is left empty on this row.
            Fields("H_TENPO_CD").Value = ""

            ' The fixed name "店舗合計" is printed instead of a lookup.
            Fields("H_TENPO_NM").Value = "店舗合計"


        Else

            ' Every other pairing of GRUP and TENPO is printed as a single store.
            Fields("F_NM").Value = "店舗："

            Fields("F_NM_KEI").Value = "[店舗計]"

            ' "####0" drops leading zeros. For example, TENPO 345 prints "345", while the key
            ' keeps "00345".
            Fields("H_TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")
            ' The store name comes from gFnc店舗名称取得 with the store number as an Integer.
            Fields("H_TENPO_NM").Value = gFnc店舗名称取得(CInt(mRow_Main("TENPO")))
        End If


        ' 9999 is the rank value that prints as a blank.
        If CInt(mRow_Main("RANK")) = 9999 Then
            ' The field is set to an empty string rather than left unassigned. Otherwise the
            ' previous row's rank would remain.
            Fields("RANK").Value = ""

        Else
            ' "##0" prints the rank as a plain number; for example, 7 prints "7".
            Fields("RANK").Value = Format(mRow_Main("RANK"), "##0")
        End If

        ' For maker code 999999999, the row's own NAME column is printed instead of the looked-up
        ' maker name.
        If CInt(mRow_Main("MAKER")) = 999999999 Then
            ' The NAME value is assigned as is, without conversion or formatting.
            Fields("MAKER_NM").Value = mRow_Main("NAME")

        Else
            ' For any other maker code, the name comes from gFncﾒｰｶｰ名称取得 with the code as an
            ' Integer.
            Fields("MAKER_NM").Value = gFncﾒｰｶｰ名称取得(CInt(mRow_Main("MAKER")))

        End If


        '当年("####,##0")
        Fields("Z_URI_KIN").Value = Format(mRow_Main("Z_URI_KIN"), "###,###,##0")
        '構成比～
        Fields("Z_P_KIN").Value = Format(mRow_Main("Z_P_KIN"), "###,###,##0")

        'Z_P_KOUSEI

        oAryData(0) = mRow_Main("GRUP")   '集計数(企画店)
        ' The key is GRUP then TENPO, so gdtbTenpoTotal's primary key must be those two columns in
        ' that order. Rows.Find throws when the table has no primary key.
        oAryData(1) = mRow_Main("TENPO")        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理
        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Fields("Z_P_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' Or evaluates both CDec calls, so both Z_P_KIN values must be non-null even when the
            ' first one is zero.
            If CDec(mRow_Main("Z_P_KIN")) = 0 Or CDec(DROW("Z_P_KIN")) = 0 Then
                Fields("Z_P_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Example: Z_P_KIN 250,000 against a total of 1,000,000 gives "25.00%". A missing
                ' total row, or a zero on either side, prints "0.00%" rather than dividing by
                ' zero.
                Fields("Z_P_KOUSEI").Value = Format((CDec(mRow_Main("Z_P_KIN")) / CDec(DROW("Z_P_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        ' The same thousands format as the other amount fields.
        Fields("Z_S_KIN").Value = Format(mRow_Main("Z_S_KIN"), "###,###,##0")
        'Z_S_KOUSEI
        oAryData(0) = mRow_Main("GRUP")   '集計数(企画店)
        ' This is the same key as the Z_P_KOUSEI lookup, so Find returns the same row. Each ratio
        ' block repeats its own lookup.
        oAryData(1) = mRow_Main("TENPO")        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理
        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Fields("Z_S_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' As above, both values go through CDec before the Or decides, so neither may be null.
            If CDec(mRow_Main("Z_S_KIN")) = 0 Or CDec(DROW("Z_S_KIN")) = 0 Then
                Fields("Z_S_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Same share rule as Z_P_KOUSEI, applied to Z_S_KIN.
                Fields("Z_S_KOUSEI").Value = Format((CDec(mRow_Main("Z_S_KIN")) / CDec(DROW("Z_S_KIN"))) * 100, "###0.00") & "%"
            End If
        End If


        ' Z_ARA_KIN is only formatted; no ratio is derived from it here.
        Fields("Z_ARA_KIN").Value = Format(mRow_Main("Z_ARA_KIN"), "###,###,##0")

        'ZENNEN
        If CDec(mRow_Main("URI_KIN")) = 0 Or CDec(mRow_Main("Z_URI_KIN")) = 0 Then
            ' Or evaluates both sides, so URI_KIN and Z_URI_KIN must both be non-null.
            Fields("ZENNEN").Value = Format(0, "###0.00") & "%"
        Else
            ' Ratio of URI_KIN to Z_URI_KIN. Example: 1,200,000 / 1,000,000 × 100 = "120.00%". A
            ' zero on either side prints "0.00%".
            Fields("ZENNEN").Value = Format((CDec(mRow_Main("URI_KIN")) / CDec(mRow_Main("Z_URI_KIN"))) * 100, "###0.00") & "%"
        End If

        ' P_KIN is formatted for display, and the raw row value is used again below for its share.
        Fields("P_KIN").Value = Format(mRow_Main("P_KIN"), "###,###,##0")

        'P_KOUSEI
        oAryData(0) = mRow_Main("GRUP")   '集計数(企画店)
        ' This key repeats the earlier lookups. A store missing from gdtbTenpoTotal prints "0.00%"
        ' for every share on its row.
        oAryData(1) = mRow_Main("TENPO")        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理
        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Fields("P_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' Both P_KIN values are converted before the Or checks for a zero divisor.
            If CDec(mRow_Main("P_KIN")) = 0 Or CDec(DROW("P_KIN")) = 0 Then
                Fields("P_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Same share rule, applied to P_KIN.
                Fields("P_KOUSEI").Value = Format((CDec(mRow_Main("P_KIN")) / CDec(DROW("P_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        ' S_KIN follows the same pattern as P_KIN.
        Fields("S_KIN").Value = Format(mRow_Main("S_KIN"), "###,###,##0")

        '　　S_KOUSEI
        oAryData(0) = mRow_Main("GRUP")   '集計数(企画店)
        ' This lookup uses the same key, so Find returns the same total row as the other ratios on
        ' this row.
        oAryData(1) = mRow_Main("TENPO")        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理
        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Fields("S_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' A zero S_KIN on either side prints "0.00%" instead of dividing.
            If CDec(mRow_Main("S_KIN")) = 0 Or CDec(DROW("S_KIN")) = 0 Then
                Fields("S_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Same share rule, applied to S_KIN.
                Fields("S_KOUSEI").Value = Format((CDec(mRow_Main("S_KIN")) / CDec(DROW("S_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        ' URI_KIN is formatted here. The raw value is used again below for the share, the margin
        ' and days of stock.
        Fields("URI_KIN").Value = Format(mRow_Main("URI_KIN"), "###,###,##0")

        ' ARA_KIN is display only; no ratio is derived from it.
        Fields("ARA_KIN").Value = Format(mRow_Main("ARA_KIN"), "###,###,##0")

        oAryData(0) = mRow_Main("GRUP")   '集計数(企画店)
        ' This is the last lookup of the row. All five share blocks use the same GRUP and TENPO
        ' key.
        oAryData(1) = mRow_Main("TENPO")        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理
        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Fields("URI_KOUSEI").Value = Format(0, "###0.00") & "%"
        Else
            ' The total row's URI_KIN is the divisor, and zero in either value prints "0.00%".
            If CDec(mRow_Main("URI_KIN")) = 0 Or CDec(DROW("URI_KIN")) = 0 Then
                Fields("URI_KOUSEI").Value = Format(0, "###0.00") & "%"
            Else
                ' Same share rule, applied to URI_KIN. On a total row, the row and its total can
                ' be the same amount, which gives "100.00%".
                Fields("URI_KOUSEI").Value = Format((CDec(mRow_Main("URI_KIN")) / CDec(DROW("URI_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        ' 追加 Start 2004.11.24
        '合計売上売変計
        Fields("URI_DKEI").Value = mRow_Main("URI_DKEI")
        '粗利率
        'RIEKI_RITU
        If (CDec(mRow_Main("URI_KIN")) - CDec(mRow_Main("URI_DKEI"))) = 0 Or CDec(mRow_Main("URI_KIN")) = 0 Then
            ' When URI_KIN equals URI_DKEI, this prints "0.00%", the same value the formula would
            ' give. It is the URI_KIN = 0 test that prevents a division by zero. Both sides of Or
            ' are evaluated, so neither column may be null.
            Fields("RIEKI_RITU").Value = Format(0, "###0.00") & "%"
        Else
            ' Gross margin rate = (sales − URI_DKEI) / sales × 100. Example: (1,000,000 − 700,000)
            ' / 1,000,000 × 100 prints "30.00%". A negative margin prints with a minus sign.
            Fields("RIEKI_RITU").Value = Format(((CDec(mRow_Main("URI_KIN")) - CDec(mRow_Main("URI_DKEI"))) / CDec(mRow_Main("URI_KIN"))) * 100, "###0.00") & "%"
        End If


        ' This starts at 0 on each fetch and is replaced by the DateDiff result below, whatever
        ' the mode.
        Dim lng期間数 As Long = 0

        ' These are the same period modes that chose the title at the top of this handler.
        Select Case gintRbnFlag2

            Case 1

                ' Daily mode reads the From date for both ends, so its period is one day.
                dte開始日付 = CDate(gFrmプリント範囲.txt日付From.Text)
                dte終了日付 = CDate(gFrmプリント範囲.txt日付From.Text)

            ' The week mode takes its range from gobj日付管理 rather than from the form.
            Case 2

                ' The date manager holds dates as eight-digit integers. "0000/00/00" puts a slash
                ' after the fourth and sixth digits. CDate then parses that text under the current
                ' culture, which must accept a year-first date.
                dte開始日付 = CDate(Format(gobj日付管理.mintStart週日付, "0000/00/00"))
                ' An eight-digit YYYYMMDD integer becomes "YYYY/MM/DD" text before CDate parses
                ' it. A value of fewer than eight digits is zero-padded at the front and no longer
                ' splits at the year.
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd週日付, "0000/00/00"))

            ' The month mode reads the month start and end from gobj日付管理.
            Case 3

                dte開始日付 = CDate(Format(gobj日付管理.mintStart月日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd月日付, "0000/00/00"))

            ' The quarter mode reads the quarter start and end from gobj日付管理.
            Case 4

                dte開始日付 = CDate(Format(gobj日付管理.mintStart４半日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd４半日付, "0000/00/00"))

            ' The year mode reads the year start and end from gobj日付管理.
            Case 5

                dte開始日付 = CDate(Format(gobj日付管理.mintStart年日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd年日付, "0000/00/00"))

            ' The period mode uses the From and To text of the date range on the form.
            Case 6

                dte開始日付 = CDate(gFrmプリント範囲.txt日付From.Text)
                ' Period mode takes both ends from the print-range form. Its text boxes must hold
                ' text CDate can parse, or CDate throws.
                dte終了日付 = CDate(gFrmプリント範囲.txt日付To.Text)

        End Select
        ' Inclusive day count: the days between the two dates plus one. A one-day range gives 1
        ' and a Monday-to-Sunday week gives 6 + 1 = 7. If gintRbnFlag2 is outside 1 to 6, neither
        ' date is assigned, both stay at the Date default, and the count is 1.
        lng期間数 = DateDiff(DateInterval.Day, dte開始日付, dte終了日付, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        '在庫高計

        'ZAIKO_K_DAYS
        If CDec(mRow_Main("ZAIKO_UKEI")) = 0 Or (CDec(mRow_Main("URI_KIN")) + CDec(mRow_Main("URI_NEBIK"))) = 0 Then
            ' The day figure has no percent sign, unlike the ratios. A zero stock or zero
            ' sales-plus-markdown prints "0.00".
            Fields("ZAIKO_K_DAYS").Value = Format(0, "#,##0.00")
        Else
            ' Days of stock = stock at selling price / (sales + markdowns) × days in the period.
            ' Example: 600,000 / (900,000 + 100,000) × 30 = 18.00.
            Fields("ZAIKO_K_DAYS").Value = Format((CDec(mRow_Main("ZAIKO_UKEI")) / (CDec(mRow_Main("URI_KIN")) + CDec(mRow_Main("URI_NEBIK")))) * lng期間数, "#,##0.00")

        End If
        '在庫売価計
        Fields("ZAIKO_UKEI").Value = mRow_Main("ZAIKO_UKEI")
        '売変値引計
        Fields("URI_NEBIK").Value = mRow_Main("URI_NEBIK")
        ' 追加 End 2004.11.14

        '//
        mintI = mintI + 1
        ' The progress bar's current position becomes the count of rows already fetched. Its
        ' maximum was set to mintDetailMax in DataInitialize.
        gcntFP.mcntFPintPbar(1) = mintI
        ' The display routine is called once per row with the current progress value.
        gcntFP.cntsubFP_Disp(Fix_FurePbar.ProDeta)

        ' EOF False hands this row to the report. The next call checks mintI again before reading.
        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Each detail row gets a three-level bookmark. For example, the key "01200345" with maker X
    ''' gives "(事業所：012)\(店舗：00345)" plus the lblH_TENPO_NM text, then "\(ﾌﾞﾗﾝﾄﾞ：X)". Leading zeros
    ''' stay in the bookmark because Mid returns text.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Mid(…, 1, 3) and Mid(…, 4, 5) take apart the key built in FetchData. Backslashes
        ' separate bookmark levels, so a name that holds "\" adds an extra level.
        Detail.AddBookmark("(事業所：" & Mid(Me.txtTENPO_KEY.Text, 1, 3) & ")\(店舗：" & Mid(Me.txtTENPO_KEY.Text, 4, 5) & ")" & Me.lblH_TENPO_NM.Text & "\(ﾌﾞﾗﾝﾄﾞ：" & Me.txtMAKER_NM.Text & ")")
        ' DataInitialize sets mintShadeCount to 0, so the first detail row and every second one
        ' after it are shaded. The count runs across store groups and does not restart per group.
        If mintShadeCount Mod 2 = 0 Then
            ' Even counts get the light grey fill. With the count starting at 0, rows 1, 3, 5 and
            ' so on of the whole report are shaded.
            Detail.BackColor = System.Drawing.Color.Gainsboro
        Else
            ' Nothing is the empty color, so odd rows get no fill.
            Detail.BackColor = Nothing
        End If


        ' The count goes up after the colour is chosen, so the next row gets the other shade.
        mintShadeCount = mintShadeCount + 1

    End Sub
    ''' <summary>
    ''' Copies thirty column captions from element 1 of gudt帳票ヘッダー項目Data into lblH1 to lblH30. The
    ''' array must have an element at index 1.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        ' Only element 1 of the caption array is read, so the report uses one fixed set of
        ' captions on every page.
        Dim iColumCount As Integer
        iColumCount = 1     'ページNO=1 
        '  仕入先データの設定 Start

        lblH1.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm1
        ' The Nm number and the label number always match. If a label is moved in the layout, it
        ' still receives the caption of its own number.
        lblH2.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm2
        lblH3.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm3
        lblH4.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm4
        lblH5.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm5

        ' Each line reads the same array element again. The array must already be filled before
        ' DataInitialize runs.
        lblH6.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm6
        lblH7.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm7
        lblH8.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm8

        lblH9.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm9
        lblH10.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm10

        ' lblH11 to lblH15 are taken from GrpHead indexes 13, 14, 15, 16 and 5.
        lblH11.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm11
        lblH12.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm12
        lblH13.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm13
        lblH14.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm14
        lblH15.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm15

        ' lblH16 to lblH20 are taken from GrpHead indexes 4, 3, 2, 0 and 1.
        lblH16.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm16
        lblH17.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm17
        lblH18.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm18
        lblH19.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm19
        lblH20.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm20
        ' lblH21 to lblH30 sit at GrpHead indexes 36 to 45.
        lblH21.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm21
        lblH22.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm22
        lblH23.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm23
        lblH24.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm24
        lblH25.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm25
        lblH26.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm26
        lblH27.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm27
        lblH28.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm28
        lblH29.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm29
        ' After this line, every caption label has been written once. Nothing later in the run
        ' changes them.
        lblH30.Text = gudt帳票ヘッダー項目Data(iColumCount).mstrHeaderNm30


    End Sub
    ''' <summary>
    ''' Recomputes the ratio boxes of the store footer from the footer amounts, which the layout
    ''' fills. The divisor row comes from gdtbTenpoTotal, keyed on the group's last detail line
    ''' (FetchData has already read the next group's row when the footer is formatted). Each
    ''' amount box is read back with CDec on its Text, so it must hold text that converts to a
    ''' number; empty text throws.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        '当年
        'Z_P_KOUSEI
        Dim oAryData(1) As Object   '集計数(企画店、年月日)

        ' These dates are local to the footer. The period is computed again here and is not taken
        ' from FetchData.
        Dim dte開始日付 As Date
        Dim dte終了日付 As Date
        ' The footer's divisor row is found by the group and store of the group's last detail line.
        oAryData(0) = CInt(Mid(Me.txtTENPO_KEY.Text, 1, 3))   '集計数(企画店)
        ' Example: key "01200345" gives 12 from characters 1 to 3 and 345 from characters 4 to 8.
        ' These are integers in the same GRUP and TENPO order as the detail lookups. A key that is
        ' not numeric makes CInt throw.
        oAryData(1) = CInt(Mid(Me.txtTENPO_KEY.Text, 4, 5))        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        Dim DROW As DataRow = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理

        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            ' A footer whose key has no total row prints "0.00%" for this share.
            Me.txtTENPO_Z_P_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Same share rule as the detail rows: footer amount / total × 100. A missing total row
            ' or a zero on either side prints "0.00%".
            If CDec(Me.txtTENPO_Z_P_KIN.Text) = 0 Or CDec(DROW("Z_P_KIN")) = 0 Then
                Me.txtTENPO_Z_P_KOUSEI.Text = Format(0, "###0.00") & "%"
            Else
                ' Example: footer text 500000 against a total Z_P_KIN of 2000000 prints "25.00%".
                Me.txtTENPO_Z_P_KOUSEI.Text = Format((CDec(Me.txtTENPO_Z_P_KIN.Text) / CDec(DROW("Z_P_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        oAryData(0) = CInt(Mid(Me.txtTENPO_KEY.Text, 1, 3))   '集計数(企画店)
        ' The key is parsed again from the same text, so this Find returns the same row as the
        ' first.
        oAryData(1) = CInt(Mid(Me.txtTENPO_KEY.Text, 4, 5))        'Z_TENPO


        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理

        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Me.txtTENPO_Z_S_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Or evaluates both sides, so the footer box must hold convertible text even when the
            ' total is zero.
            If CDec(Me.txtTENPO_Z_S_KIN.Text) = 0 Or CDec(DROW("Z_S_KIN")) = 0 Then
                Me.txtTENPO_Z_S_KOUSEI.Text = Format(0, "###0.00") & "%"
            Else
                ' This is the same share formula, applied to the Z_S_KIN footer box.
                Me.txtTENPO_Z_S_KOUSEI.Text = Format((CDec(Me.txtTENPO_Z_S_KIN.Text) / CDec(DROW("Z_S_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        ' Ratio of the footer URI_KIN to the footer Z_URI_KIN. A zero on either side prints
        ' "0.00%".
        If CDec(Me.txtTENPO_URI_KIN.Text) = 0 Or CDec(Me.txtTENPO_Z_URI_KIN.Text) = 0 Then
            Me.txtTENPO_ZENNEN.Text = Format(0, "###0.00") & "%"
        Else
            ' Example: footer URI_KIN of 1100000 against Z_URI_KIN of 1000000 prints "110.00%".
            Me.txtTENPO_ZENNEN.Value = Format((CDec(Me.txtTENPO_URI_KIN.Text) / CDec(Me.txtTENPO_Z_URI_KIN.Text)) * 100, "###0.00") & "%"
        End If
        'P_KOUSEI
        oAryData(0) = CInt(Mid(Me.txtTENPO_KEY.Text, 1, 3))   '集計数(企画店)
        ' This lookup uses the same key again, for the P_KIN share.
        oAryData(1) = CInt(Mid(Me.txtTENPO_KEY.Text, 4, 5))        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理

        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Me.txtTENPO_P_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' Both the footer text and the total's P_KIN must convert to Decimal before Or
            ' decides.
            If CDec(Me.txtTENPO_P_KIN.Text) = 0 Or CDec(DROW("P_KIN")) = 0 Then
                Me.txtTENPO_P_KOUSEI.Text = Format(0, "###0.00") & "%"
            Else
                ' This is the same share formula, applied to the footer P_KIN.
                Me.txtTENPO_P_KOUSEI.Text = Format((CDec(Me.txtTENPO_P_KIN.Text) / CDec(DROW("P_KIN"))) * 100, "###0.00") & "%"
            End If
        End If
        '        S_KOUSEI
        oAryData(0) = CInt(Mid(Me.txtTENPO_KEY.Text, 1, 3))   '集計数(企画店)
        ' This lookup uses the same key again, for the S_KIN share.
        oAryData(1) = CInt(Mid(Me.txtTENPO_KEY.Text, 4, 5))        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理

        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Me.txtTENPO_S_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' A zero footer S_KIN or a zero total S_KIN prints "0.00%".
            If CDec(Me.txtTENPO_S_KIN.Text) = 0 Or CDec(DROW("S_KIN")) = 0 Then
                Me.txtTENPO_S_KOUSEI.Text = Format(0, "###0.00") & "%"
            Else
                ' This is the same share formula, applied to the footer S_KIN.
                Me.txtTENPO_S_KOUSEI.Text = Format((CDec(Me.txtTENPO_S_KIN.Text) / CDec(DROW("S_KIN"))) * 100, "###0.00") & "%"
            End If
        End If
        '        URI_KOUSEI
        oAryData(0) = CInt(Mid(Me.txtTENPO_KEY.Text, 1, 3))   '集計数(企画店)
        ' This is the last lookup with this key. It serves the URI_KIN share.
        oAryData(1) = CInt(Mid(Me.txtTENPO_KEY.Text, 4, 5))        'Z_TENPO

        '**指定したKey値を主キーとして保持するデータを検索する
        DROW = gdtbTenpoTotal.Rows.Find(oAryData) '**検索処理

        '**検索の結果行数が0行ならば、0行にしたことを、報告する
        If DROW Is Nothing Then
            Me.txtTENPO_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
        Else
            ' A zero footer URI_KIN or a zero total URI_KIN prints "0.00%".
            If CDec(Me.txtTENPO_URI_KIN.Text) = 0 Or CDec(DROW("URI_KIN")) = 0 Then
                Me.txtTENPO_URI_KOUSEI.Text = Format(0, "###0.00") & "%"
            Else
                ' When the footer covers the same amounts as the total row, this prints "100.00%".
                Me.txtTENPO_URI_KOUSEI.Text = Format((CDec(Me.txtTENPO_URI_KIN.Text) / CDec(DROW("URI_KIN"))) * 100, "###0.00") & "%"
            End If
        End If

        ' 追加 Start 2004.11.24
        ' 粗利率
        If (CDec(Me.txtTENPO_URI_KIN.Text) - CDec(Me.txtTENPO_URI_DKEI.Text)) = 0 Or CDec(Me.txtTENPO_URI_KIN.Text) = 0 Then
            ' As in FetchData, a zero margin or zero sales prints "0.00%", and the zero-sales test
            ' is what prevents division by zero.
            Me.txtTENPO_RIEKI_RITU.Text = Format(0, "###0.00") & "%"
        Else
            ' Example: footer sales of 500000 with a URI_DKEI of 350000 gives (500000 − 350000) /
            ' 500000 × 100, printed as "30.00%".
            Me.txtTENPO_RIEKI_RITU.Text = Format(((CDec(Me.txtTENPO_URI_KIN.Text) - CDec(Me.txtTENPO_URI_DKEI.Text)) / CDec(Me.txtTENPO_URI_KIN.Text)) * 100, "###0.00") & "%"
        End If

        ' The day count is recomputed for each footer from the current mode.
        Dim lng期間数 As Long = 0

        ' Same period rules as FetchData. The two Select blocks must stay alike, or the detail and
        ' footer days of stock will use different day counts.
        Select Case gintRbnFlag2

            ' Daily mode gives a one-day period here as well, since both dates come from
            ' txt日付From.
            Case 1

                dte開始日付 = CDate(gFrmプリント範囲.txt日付From.Text)
                dte終了日付 = CDate(gFrmプリント範囲.txt日付From.Text)

            ' The week, month, quarter and year modes read eight-digit dates from gobj日付管理 and
            ' format them as year/month/day text.
            Case 2

                dte開始日付 = CDate(Format(gobj日付管理.mintStart週日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd週日付, "0000/00/00"))

            Case 3

                dte開始日付 = CDate(Format(gobj日付管理.mintStart月日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd月日付, "0000/00/00"))

            Case 4

                dte開始日付 = CDate(Format(gobj日付管理.mintStart４半日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd４半日付, "0000/00/00"))

            Case 5

                dte開始日付 = CDate(Format(gobj日付管理.mintStart年日付, "0000/00/00"))
                dte終了日付 = CDate(Format(gobj日付管理.mintEnd年日付, "0000/00/00"))

            ' Period mode parses the form's From and To boxes. Text that CDate rejects throws
            ' while the footer is formatted.
            Case 6

                dte開始日付 = CDate(gFrmプリント範囲.txt日付From.Text)
                dte終了日付 = CDate(gFrmプリント範囲.txt日付To.Text)

        End Select
        ' Example: a start on day 1 and an end on day 30 of a month give 29 + 1 = 30 days.
        lng期間数 = DateDiff(DateInterval.Day, dte開始日付, dte終了日付, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        '在庫高計
        'ZAIKO_K_DAYS
        If CDec(Me.txtTENPO_ZAIKO_UKEI.Text) = 0 Or (CDec(Me.txtTENPO_URI_KIN.Text) + CDec(Me.txtTENPO_URI_NEBIK.Text)) = 0 Then
            ' A zero stock value, or zero sales plus markdowns, prints "0.00".
            Me.txtTENPO_ZAIKO_K_DAYS.Text = Format(0, "#,##0.00")
        Else
            ' Example: stock of 300000 / (450000 + 50000) × 7 days prints "4.20".
            Me.txtTENPO_ZAIKO_K_DAYS.Text = Format((CDec(Me.txtTENPO_ZAIKO_UKEI.Text) / (CDec(Me.txtTENPO_URI_KIN.Text) + CDec(Me.txtTENPO_URI_NEBIK.Text))) * lng期間数, "#,##0.00")

        End If
        ' 追加 End 2004.11.24
    End Sub
    ''' <summary>
    ''' Builds one row per enabled selection condition, orders the rows by screen position, and
    ''' shows up to ten of them in lbl1 to lbl10. Then it writes the chosen radio-button captions
    ''' into lbl11 and lbl12.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        ' The table is built fresh for each call, so conditions from an earlier run do not carry
        ' over.
        Dim dtbTitle As New DataTable
        ' This table receives the rows in POSY order before it replaces dtbTitle.
        Dim dtb出力 As DataTable
        ' This holds the index of the last condition row, or −1 when there is none.
        Dim intmax As Integer
        Dim intJ As Integer
        ' No direction is given, so the sort is ascending. The condition with the smallest screen
        ' position lands in lbl1; for example, POSY 30, 10 and 20 print in the order 10, 20, 30.
        Dim strSort As String = " POSY "
        '' プリント設定
        Call subdtbTitle_New_Set(dtbTitle)
        ' -1 means no rows. Sub検索条件格納 adds one for each row it appends, so intmax ends as the
        ' index of the last row. With no conditions, Sub検索条件設定 does not loop.
        intmax = -1
        ' 検索条件の格納
        Sub検索条件格納(dtbTitle, intmax)

        Dim rowTitle As DataRowView
        ' DefaultView is a view over dtbTitle itself, so setting Sort on it changes only the order
        ' the loop sees.
        Dim dv As DataView = dtbTitle.DefaultView         'beachの処理を行う
        ' Clone copies the columns only. Rows are imported in view order because sorting a
        ' DataView leaves the table's own row order unchanged, and Sub検索条件設定 reads dtbTitle.Rows
        ' by index.
        dtb出力 = dtbTitle.Clone()

        ' POSY is an Integer column, so positions sort numerically, with 2 before 10.
        dv.Sort = strSort
        ' The loop imports each sorted row into the clone, which gives dtb出力 its rows in display
        ' order.
        For Each rowTitle In dv
            '一行づつ取り出す
            dtb出力.ImportRow(rowTitle.Row)

        Next

        ' Clear empties the old table. The reference then moves to the sorted copy.
        dtbTitle.Clear()
        dtbTitle = dtb出力

        ' 検索条件の設定

        Sub検索条件設定(dtbTitle, intmax)
        ' This only drops the local reference. Sub検索条件設定 has already copied every value it needs
        ' into the labels.
        dtbTitle = Nothing

        ' Index 1 is the first radio group and index 2 is the period group, so gudtラジオボックス項目Data
        ' needs both elements. A group whose mintFlag is not 1 leaves its label as laid out.
        For intJ = 1 To 2


            ' The loop covers only the two radio groups at indexes 1 and 2.
            If intJ = 1 Then
                ' With a mintFlag other than 1, the first group's label is left untouched.
                If gudtラジオボックス項目Data(intJ).mintFlag = 1 Then

                    ' The label is shown before the value is checked, so it is visible even when
                    ' gintRbnFlag1 matches no branch.
                    lbl11.Visible = True
                    ' Only values 1 to 4 map to a caption. Any other value shows the label with
                    ' its laid-out text.
                    If gintRbnFlag1 = 1 Then
                        ' The caption is the group name, two spaces, and the chosen option's name.
                        lbl11.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm1

                    ElseIf gintRbnFlag1 = 2 Then
                        lbl11.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm2

                    ElseIf gintRbnFlag1 = 3 Then
                        lbl11.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm3

                    ElseIf gintRbnFlag1 = 4 Then
                        lbl11.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm4

                    End If

                End If

            ElseIf intJ = 2 Then
                ' With a mintFlag other than 1, the period group's label is left untouched.
                If gudtラジオボックス項目Data(intJ).mintFlag = 1 Then

                    ' As with lbl11, the label becomes visible before the mode is matched.
                    lbl12.Visible = True
                    ' The period group maps values 1 to 6, the same modes FetchData uses for the
                    ' title and day count.
                    If gintRbnFlag2 = 1 Then
                        ' Modes 1 to 6 pick mstrchkNm1 to mstrchkNm6 in the same order.
                        lbl12.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm1

                    ElseIf gintRbnFlag2 = 2 Then
                        lbl12.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm2

                    ElseIf gintRbnFlag2 = 3 Then
                        lbl12.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm3

                    ElseIf gintRbnFlag2 = 4 Then
                        lbl12.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm4

                    ElseIf gintRbnFlag2 = 5 Then
                        lbl12.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm5

                    ElseIf gintRbnFlag2 = 6 Then
                        lbl12.Text = gudtラジオボックス項目Data(intJ).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intJ).mstrchkNm6

                    End If
                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Defaults give unset cells an empty string or 0, so the CStr and CInt calls in Sub検索条件設定 do
    ''' not meet DBNull in these columns. The column is named "To" but is written and read as "TO".
    ''' This works because the column collection falls back to a case-insensitive match when no
    ''' exact name exists.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)
        ' Clear removes rows only. Running this twice on one table would throw on the duplicate
        ' column names.
        dtbtitle.Clear()

        ' NAME holds the condition name with its asterisks removed.
        dtbtitle.Columns.Add("NAME", GetType(String))
        ' POSY is the sort key. As an Integer column, it keeps 2 ahead of 10.
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        ' FROM holds the From text, or "自由選択" for a free-selection row.
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' This is the column that Sub検索条件格納 writes as "TO" and Sub検索条件設定 reads as "TO".
        dtbtitle.Columns.Add("To", GetType(String))
        ' Only a TOFLAG of 1 makes Sub検索条件設定 show the To side of a slot.
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        ' NewRow applies these defaults, so a row always has a value in every column before it is
        ' added.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Walks the condition kinds 1 to C_年月日. For each kind whose mintFlag is 1, it appends a row
    ''' with From/To copied from the matching text boxes of gFrmプリント範囲. intJ is ByRef and must go up
    ''' by exactly one for every row added, because the caller uses it as the last row index.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        ' rowTitle is reused for each new row and is added to the table right after being filled.
        Dim rowTitle As DataRow
        ' j runs over kind numbers, not row indexes. intJ counts rows.
        Dim j As Integer
        ' Kinds are visited in number order, but the final print order comes from the POSY sort in
        ' the caller.
        For j = 1 To C_年月日
            ' Inside With, the leading dot refers to gFrmプリント範囲, so gudt項目Data is read from that
            ' form.
            With gFrmプリント範囲
                ' A kind with no Case here adds no row, whatever its mintFlag.
                Select Case j
                ' The store kind can add a normal range row or a free-selection row, depending on
                ' its mintFlag.
                Case C_店舗

                    ' mintFlag 1 adds a row with the From and To text copied from the form.
                    If (.gudt項目Data(j).mintFlag = 1) Then

                        ' intJ goes up before the row is added, so it equals the new row's index
                        ' once Add completes.
                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        ' The name prints with every "*" removed.
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        ' The From and To text is copied exactly as it appears in the form's text
                        ' boxes.
                        rowTitle("FROM") = gFrmプリント範囲.txt店舗From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt店舗To.Text
                        ' A TOFLAG of 1 later shows the To value and its separator label.
                        ' Otherwise only the From value appears.
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        ' Rows.Add appends the row. Its position is replaced later by the POSY
                        ' sort.
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                    ' mintFlag 10 or 11 adds a free-selection row. The flag cannot be 1 at the
                    ' same time, so a kind adds at most one row.
                    If (.gudt項目Data(j).mintFlag = 10) Or (.gudt項目Data(j).mintFlag = 11) Then
                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        ' A free-selection row shows the word "自由選択" in the From slot. TOFLAG 0
                        ' keeps its To side hidden.
                        rowTitle("FROM") = "自由選択"
                        rowTitle("TO") = ""
                        rowTitle("TOFLAG") = 0
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' For kind 2, the period-mode test comes before the mintFlag test.
                Case C_年月 '//年月
                    ' The year-month range is listed only in period mode (gintRbnFlag2 = 6).
                    If gintRbnFlag2 = 6 Then
                        ' Even in period mode, only mintFlag 1 adds the year-month row. This kind
                        ' has no free-selection branch.
                        If (.gudt項目Data(j).mintFlag = 1) Then

                            intJ = intJ + 1
                            rowTitle = dtbTitle.NewRow()
                            rowTitle("POSY") = .gudt項目Data(j).mintPosY
                            rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                            ' The year-month range comes from txt年月From and txt年月To.
                            rowTitle("FROM") = gFrmプリント範囲.txt年月From.Text
                            rowTitle("TO") = gFrmプリント範囲.txt年月To.Text
                            rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag

                            dtbTitle.Rows.Add(rowTitle)

                        End If
                    End If
                ' Kind 3 adds a row for mintFlag 1 in every period mode.
                Case C_日付 '//日付

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        ' These are the same text boxes that the daily and period modes parse into
                        ' dates.
                        rowTitle("FROM") = gFrmプリント範囲.txt日付From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt日付To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag

                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 4 has only the mintFlag 1 branch.
                Case C_大分 '//大分類

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        ' The range comes from the 大分類 From and To boxes.
                        rowTitle("FROM") = gFrmプリント範囲.txt大分類From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt大分類To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 5 has only the mintFlag 1 branch.
                Case C_分類 '//分類

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        ' The range comes from the 分類 From and To boxes.
                        rowTitle("FROM") = gFrmプリント範囲.txt分類From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt分類To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 6 has both the range branch and the free-selection branch.
                Case C_部門 '//部門

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txt部門From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt部門To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                    ' For mintFlag 10 or 11, the department kind lists "自由選択" instead of a range.
                    If (.gudt項目Data(j).mintFlag = 10) Or (.gudt項目Data(j).mintFlag = 11) Then
                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = "自由選択"
                        rowTitle("TO") = ""
                        rowTitle("TOFLAG") = 0
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 7 has both the range branch and the free-selection branch.
                Case C_仕入先 '//仕入先

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txt仕入先From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt仕入先To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                    ' For mintFlag 10 or 11, the supplier kind lists "自由選択".
                    If (.gudt項目Data(j).mintFlag = 10) Or (.gudt項目Data(j).mintFlag = 11) Then
                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")
                        rowTitle("FROM") = "自由選択"
                        rowTitle("TO") = ""
                        rowTitle("TOFLAG") = 0
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                ' Kind 8 has both the range branch and the free-selection branch.
                Case C_メーカー '//メーカー

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                        rowTitle("TO") = gFrmプリント範囲.txtメーカーTo.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                    ' For mintFlag 10 or 11, the maker kind lists "自由選択".
                    If (.gudt項目Data(j).mintFlag = 10) Or (.gudt項目Data(j).mintFlag = 11) Then
                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")
                        rowTitle("FROM") = "自由選択"
                        rowTitle("TO") = ""
                        rowTitle("TOFLAG") = 0
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 9 has only the mintFlag 1 branch.
                Case C_商品 '//商品

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        rowTitle("FROM") = gFrmプリント範囲.txt商品From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt商品To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 10 has only the mintFlag 1 branch.
                Case C_得意先 '//得意先

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        rowTitle("FROM") = gFrmプリント範囲.txt得意先From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt得意先To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                ' Kind 11 has only the mintFlag 1 branch.
                Case C_担当者 '//担当者

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        rowTitle("FROM") = gFrmプリント範囲.txt担当者From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt担当者To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If


                ' Kind 12 has only the mintFlag 1 branch, with the range from the クラス boxes.
                Case C_クラス '//クラス

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        rowTitle("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                        rowTitle("TO") = gFrmプリント範囲.txtクラスTo.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If
                ' Kind 13 has only the mintFlag 1 branch, with the range from the 委託 boxes.
                Case C_委託 '//委託

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")


                        rowTitle("FROM") = gFrmプリント範囲.txt委託From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt委託To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If

                ' Kind 14 has only the mintFlag 1 branch, with the range from the レポート boxes.
                Case C_レポート '//書式

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                        rowTitle("TO") = gFrmプリント範囲.txtレポートTo.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If

                ' Kind 15 has only the mintFlag 1 branch, with the range from the レジ boxes.
                Case C_レジ '//レジ

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txtレジFrom.Text
                        rowTitle("TO") = gFrmプリント範囲.txtレジTo.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If

                ' Kind 16 has only the mintFlag 1 branch.
                Case C_品番 '//品番

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txt品番From.Text
                        ' txt品番to is the same control as txt品番To, since VB names ignore case.
                        rowTitle("TO") = gFrmプリント範囲.txt品番to.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If

                ' Kind 17 has only the mintFlag 1 branch, with the range from the カラー boxes.
                Case C_カラー '//カラー

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                        rowTitle("TO") = gFrmプリント範囲.txtカラーTo.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If

                ' Kind 18 has only the mintFlag 1 branch, with the range from the サイズ boxes.
                Case C_サイズ '//サイズ

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                        rowTitle("TO") = gFrmプリント範囲.txtサイズTo.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If
                ' Kind 19 has both the range branch and the free-selection branch.
                Case C_季節 '//季節

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = gFrmプリント範囲.txt季節From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt季節To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)

                    End If
                    ' For mintFlag 10 or 11, the season kind lists "自由選択".
                    If (.gudt項目Data(j).mintFlag = 10) Or (.gudt項目Data(j).mintFlag = 11) Then
                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        rowTitle("FROM") = "自由選択"
                        rowTitle("TO") = ""
                        rowTitle("TOFLAG") = 0
                        dtbTitle.Rows.Add(rowTitle)

                    End If

                ' Kind 20 is the last kind the loop reaches.
                Case C_年月日 '//年月日

                    If (.gudt項目Data(j).mintFlag = 1) Then

                        intJ = intJ + 1
                        rowTitle = dtbTitle.NewRow()
                        rowTitle("POSY") = .gudt項目Data(j).mintPosY
                        rowTitle("NAME") = Replace(.gudt項目Data(j).mstrName, "*", "")

                        ' The range comes from txt年月日From and txt年月日To.
                        rowTitle("FROM") = gFrmプリント範囲.txt年月日From.Text
                        rowTitle("TO") = gFrmプリント範囲.txt年月日To.Text
                        rowTitle("TOFLAG") = .gudt項目Data(j).mintToTxtFlag
                        dtbTitle.Rows.Add(rowTitle)


                    End If

                End Select
            End With
        Next

    End Sub
    ''' <summary>
    ''' Places row n of the sorted table into label set n + 1: index 0 goes to lbl1 and index 9 to
    ''' lbl10. Rows past index 9 match no Case and are not printed. Unused slots keep their laid-out
    ''' state.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        ' Each loop pass reads one row by index. The table must already be in POSY order.
        Dim rowTitle As DataRow
        Dim intJ As Integer
        ' With intmax at −1 the loop does not run, and every condition slot keeps its layout
        ' state.
        For intJ = 0 To intmax

            ' Safe to index because intmax is the index of the last row added.
            rowTitle = dtbTitle.Rows(intJ)

            ' Each index up to 9 has its own Case, which writes the label set for that slot.
            Select Case intJ
                ' Slot 1 takes the row with the smallest POSY.
                Case 0
                    ' The To text and its separator show only when TOFLAG is 1. The name and From
                    ' text always show.
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        ' Visibility is only ever turned on. With TOFLAG 0, the Kara and To labels
                        ' keep their layout visibility.
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = CStr(rowTitle("TO"))
                    End If
                    ' The name and From labels are made visible for every filled slot.
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = CStr(rowTitle("NAME"))
                    ' CStr on FROM is safe from DBNull because the column defaults to an empty
                    ' string.
                    lbl1From.Text = CStr(rowTitle("FROM"))

                ' Slot 2 follows the same rules as slot 1.
                Case 1
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = CStr(rowTitle("NAME"))
                    lbl2From.Text = CStr(rowTitle("FROM"))

                ' Slot 3 follows the same rules as slot 1.
                Case 2
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = CStr(rowTitle("NAME"))
                    lbl3From.Text = CStr(rowTitle("FROM"))

                ' Slot 4 follows the same rules as slot 1.
                Case 3
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = CStr(rowTitle("NAME"))
                    lbl4From.Text = CStr(rowTitle("FROM"))

                ' Slot 5 follows the same rules as slot 1.
                Case 4
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = CStr(rowTitle("NAME"))
                    lbl5From.Text = CStr(rowTitle("FROM"))

                ' Slot 6 follows the same rules as slot 1.
                Case 5
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = CStr(rowTitle("NAME"))
                    lbl6From.Text = CStr(rowTitle("FROM"))

                ' Slot 7 follows the same rules as slot 1.
                Case 6
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = CStr(rowTitle("NAME"))
                    lbl7From.Text = CStr(rowTitle("FROM"))

                ' Slot 8 follows the same rules as slot 1.
                Case 7
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = CStr(rowTitle("NAME"))
                    lbl8From.Text = CStr(rowTitle("FROM"))

                ' Slot 9 follows the same rules as slot 1.
                Case 8
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = CStr(rowTitle("NAME"))
                    lbl9From.Text = CStr(rowTitle("FROM"))

                ' Slot 10 is the last slot. A condition sorted to index 10 or beyond reaches no
                ' Case.
                Case 9
                    If CInt(rowTitle("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = CStr(rowTitle("TO"))
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = CStr(rowTitle("NAME"))
                    ' This is the last label written for the conditions. lbl11 and lbl12 are
                    ' filled afterwards by the caller.
                    lbl10From.Text = CStr(rowTitle("FROM"))

            End Select


        Next

    End Sub

#End Region

End Class
