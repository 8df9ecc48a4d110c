' Loads this form's screen definition from a Shift_JIS XML file under gstrAPL_PATH. If the file is
' missing, it builds one from built-in default rows. It then copies the rows into the global
' arrays for input items, check boxes, radio boxes, report headers, the printer name and the
' command strings. subXml_画面定義_Read is the entry point: it either deserializes the file into
' mXml画面定義 or lets subXML_NoFile fill and save that object, and both paths end in
' subXml_to_項目Data. Each definition row is one comma-separated string whose element 0 is a
' placeholder, so the converters read from index 1 upward. A failure while reading or converting
' shows a message and closes the form.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.IO
Imports System.Xml

Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------------------
    '   変数定義
    '------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------
    '   定数定義
    '------------------------------------------------------------------------------------------------------------------------------

    '画面定義XML

    '変更記録：2010/06/25 ----->
    '変更記録：2010/06/25 <-----

    ' 2010/05/26 SK2001-02追加

    ''' <summary>
    ''' 画面項目XMLファイルの読込み処理
    ''' </summary>
    ''' <remarks>
    ''' XML定義ファイルの読込みより各項目の表示設定を行う処理を行う。
    ''' </remarks>
    ''' <histry>
    ''' 2010/06/10 新規
    ''' </histry>
    Private Sub subXml_画面定義_Read()
        '変更記録：2010/06/25 ----->
        Dim objStreamReader As StreamReader
        '変更記録：2010/06/25 <-----

        '画面数字項目定義読込み
        ' XML格納フォルダ・ファイル名の設定
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' The file is only created when it does not exist. A file that exists but cannot be parsed
        ' is not rewritten; it goes to the Catch branch, and the form closes.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            '変更記録：2010/06/25 ----->
            objStreamReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            '変更記録：2010/06/25 <-----

            Try
                '変更記録：2010/06/25 ----->
                Dim objXmlSettings As New XmlReaderSettings()
                ' A document that contains a DTD makes the reader throw, and that exception ends
                ' up in the Catch below.
                objXmlSettings.DtdProcessing = DtdProcessing.Prohibit
                ' With no resolver, the reader fetches no external entities or schemas while
                ' parsing.
                objXmlSettings.XmlResolver = Nothing

                ' The cast replaces the whole mXml画面定義 object, so none of the default rows from
                ' subXML_NoFile carry over into a file-based load.
                mXml画面定義 = CType(serializer.Deserialize(XmlReader.Create(objStreamReader, objXmlSettings)), XmlData)
                ' The reader is closed before conversion. Because subXml_to_項目Data is still inside
                ' the Try, a bad value in any row (for example a non-numeric check box coordinate)
                ' also lands in the Catch.
                objStreamReader.Close()
                '変更記録：2010/06/25 <-----

                Call subXml_to_項目Data()

            Catch ex As Exception
                ' The message text comes from the shared gobjCommDB object via FncGET_MSG(90, 90).
                ' It is only shown when that call returns True, in which case the text is read
                ' from mstrMsg_1.
                Dim objCommDB As clsCommDB.mclsCommDB = gobjCommDB

                If objCommDB.FncGET_MSG(90, 90) = True Then
                    MsgBox(objCommDB.mstrMsg_1)
                End If

                ' Only this local reference is cleared; gobjCommDB itself stays assigned.
                objCommDB = Nothing

                '変更記録：2010/06/25 ----->
                objStreamReader.Close()
                '変更記録：2010/06/25 <-----

                Me.Close()
            End Try

        Else
            'ﾌｧｲﾙがない時の処理
            Call subXML_NoFile()

            ' In this branch, subXML_NoFile has just filled mXml画面定義 in memory, so the conversion
            ' runs on the defaults without reading the newly written file back.
            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Assigns every property of mXml画面定義 and writes the object to mstrXml画面定義_File, so the next
    ''' start takes the file path instead. It relies on mXml画面定義 already referring to an object,
    ''' because it sets properties on it without creating it.
    ''' </summary>
    Private Sub subXML_NoFile()
        ' This row names the columns of the item rows below (Name, Flag, Key, PosX, PosY and so
        ' on). subXml_to_項目Data never reads it, so it only documents the layout inside the saved
        ' file.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        ' Item rows keep fixed comma positions. Padding spaces inside a field are part of its
        ' value, because Split only cuts at commas.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ                                    ,                  ,"

        ' Traced through the column row, this gives Name "店舗コード*:", PosX 0270, PosY 0124, InitTo
        ' 0000000099999 and NnsMaxByte 0000000005.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0270,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        ' add 12/10/05
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0270,0176,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000007,00000000,年月を設定してください。                                   ,                  ,"

        ' ADD 12/10/5
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0270,0202,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,日付を設定してください。                                   ,                  ,"

        ' The rows from here to 年月日 go to item indexes 4 through 20 in the fixed order used by
        ' subXml_to_項目Data, not in the order of their Key column.
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0270,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0270,0286,0000,0001,0006,00000,0000,分類                  ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml部門 = "Dummy,部門*:         ,0000,006,0270,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0270,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"

        ' The property is named メーカー, but its Name field holds the label "ブランド*:". The label text
        ' comes from the row, not from the property name.
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0270,0386,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0270,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"

        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0270,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"

        ' Some Name fields contain full-width spaces. These also survive the split unchanged.
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0270,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0270,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        '*CHGINS-START ******************************************************************
        mXml画面定義.Xml委託 = "Dummy,委託:     　   ,0000,019,0270,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
        'end *CHGINS-------------------------------------------------------------------

        '順位
        mXml画面定義.Xmlレポート = "Dummy,順位:      ,0001,015,0270,0286,0005,0001,0999,00001,0000,レポート　            ,000000000,0000000000000,0000000000999,0000000003,00000001,順位を設定してください。　                      　　       ,                  ,"

        mXml画面定義.Xmlレジ = "Dummy,レジ番号:      ,0000,020,0270,0430,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

        ' Unlike the numeric rows, InitFrom here is blank spaces and InitTo is a run of letters,
        ' so whatever reads those columns gets non-digit text for this item.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0270,0436,0000,0001,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"

        mXml画面定義.Xmlカラー = "Dummy,カラー*:   　,0000,021,0270,0286,0000,0001,0999,00001,0000,カラー　　            ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　     ,                  ,"

        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0270,0486,0000,0001,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"

        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0001,021,0270,0234,0004,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        ' ADD S    12/10/05
        mXml画面定義.Xml年月日 = "Dummy,年月日*:     ,0000,001,0270,0536,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        ' ADD E    12/10/05

        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント店舗,270,420,590,062,1,152,024,個別店舗,1,304,024,事業部合計,1,456,024,店舗合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ' Check box rows have a group header at indexes 1 to 6 (flag, caption, X, Y, width,
        ' height), then six blocks of flag, X, Y and caption at 7 to 30. With the trailing comma
        ' the split gives 32 elements, so index 30 exists.
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ' Element 0 is never read, so the full-width space before Dummy does not affect any
        ' converted value.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,ﾍﾞｽﾄ・ﾜｰｽﾄ  ,270,490,590,062,1,152,024,ﾍﾞｽﾄ    ,1,388,024,ﾜｰｽﾄ    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ' The six options are 40 units apart vertically (040 to 240) at X 060, inside a frame that
        ' is 220 wide and 300 tall.
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"

        ' The header converter reads indexes 1 to 30. The names here end at index 20, and the
        ' extra commas give 21 to 30 as empty strings instead of letting an index run past the
        ' end.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,前　　　　年　　　　売　　　　上,売　　　　上　　　　実　　　　績,順位,ﾌﾞﾗﾝﾄﾞ名称,実績,Ｐ,構成比,Ｓ,構成比,粗利額,前年比,Ｐ,構成比,Ｓ,構成比,合計,粗利額,    売上    構成比,利益率,在庫回転日数,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
        ' An all-empty header row still needs at least 31 elements after splitting, or the header
        ' converter fails on a missing index.
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty value leaves gstrPrinterNm empty after conversion.
        mXml画面定義.Xmlプリンター = ""

        'XML書込み
        '変更記録：2010/06/25 ----->
        Dim objStreamWriter As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The False argument to StreamWriter overwrites any existing file instead of appending.
        ' The encoding matches the Shift_JIS reader used on load.
        serializer.Serialize(objStreamWriter, mXml画面定義)
        ' The file is written without a Try. An I/O error here propagates to the caller of
        ' subXml_画面定義_Read, because this call sits outside its Try block.
        objStreamWriter.Close()
        '変更記録：2010/06/25 <-----

    End Sub

    ''' <summary>
    ''' Splits each definition row and hands the array to a converter together with the target slot.
    ''' Item rows fill gudt項目Data slots 0 to 20, and the check box, radio box and header rows fill
    ''' slots 1 and up. The command string is converted last.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        '***************************************
        'Home位置の設定
        '***************************************
        gudt項目Data(0).mintHome = 14

        'Xmlタイトル
        Dim Value() As String = Split(mXml画面定義.Xmlタイトル, ",")

        ' The title row goes to slot 0, the same slot whose mintHome was set just above.
        Call sub各項目定義変換処理(Value, 0)

        'Xml店舗
        Value = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(Value, 1)

        'Xml年月
        Value = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(Value, 2)
        ' ADD S  12/10/05
        'Xml日付
        Value = Split(mXml画面定義.Xml日付, ",")
        ' The date row takes slot 3, so the rows after it start at 4. Inserting a row means
        ' shifting every later slot number here.
        Call sub各項目定義変換処理(Value, 3)
        ' ADD E  12/10/05
        'Xml大分類
        Value = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(Value, 4)

        'Xml分類
        Value = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(Value, 5)

        'Xml部門
        Value = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(Value, 6)

        'Xml仕入先
        Value = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(Value, 7)

        'Xmlメーカー
        Value = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(Value, 8)

        'Xml商品
        Value = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(Value, 9)

        'Xml得意先
        Value = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(Value, 10)

        'Xml担当者
        Value = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(Value, 11)

        'Xmlクラス
        Value = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(Value, 12)

        'Xml委託
        Value = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(Value, 13)

        'XmlRank
        Value = Split(mXml画面定義.Xmlレポート, ",")
        ' The property is named レポート, but it holds the ranking (順位) row and takes slot 14.
        Call sub各項目定義変換処理(Value, 14)

        'Xmlレジ
        Value = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(Value, 15)

        'Xml品番
        Value = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(Value, 16)

        'Xmlカラー
        Value = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(Value, 17)

        'Xmlサイズ
        Value = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(Value, 18)

        'Xml季節
        Value = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(Value, 19)
        ' ADD S  12/10/05
        'Xml年月日
        Value = Split(mXml画面定義.Xml年月日, ",")
        ' The 年月日 row takes slot 20, the last item slot filled here.
        Call sub各項目定義変換処理(Value, 20)
        ' ADD E  12/10/05
        'チェック柄設定
        Value = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check box and radio box definitions start at slot 1, so slot 0 of those arrays is never
        ' filled here.
        Call subチェックボックス定義変換処理(Value, 1)

        Value = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(Value, 2)

        Value = Split(mXml画面定義.Xmlラジオ1, ",")
        ' Radio rows go through a separate converter, though their comma layout matches the check
        ' box rows.
        Call subラジオボックス定義変換処理(Value, 1)

        Value = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(Value, 2)

        'Cellフィールド項目情報
        Value = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Header rows A to D map to slots 1 to 4 of gudt帳票ヘッダー項目Data.
        Call sub帳票ヘッダー項目定義変換処理(Value, 1)

        Value = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(Value, 2)

        Value = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(Value, 3)

        Value = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        ' Row D converts only empty strings, so slot 4 ends up with all 30 header names empty.
        Call sub帳票ヘッダー項目定義変換処理(Value, 4)

        'Xmlプリンター
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        '-------------------------
        'Command*定義取込み    SK2001-02追加 2010/05/26 ---START---
        '-------------------------
        Value = Split(mstrCommand, ",")
        ' mstrCommand is a plain comma list with no Dummy placeholder, so its element 0 is used.
        Call subＣｏｍｍａｎｄ項目定義変換処理(Value)
        '-------------------------

    End Sub

    ''' <summary>
    ''' Copies up to five comma-separated command strings into gudtCommandData slots 1 to 5. Slot 0
    ''' is never written.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intJ As Integer

        ' Looping over the actual upper bound lets a short list work: with three values, slots 1
        ' to 3 are set and 4 and 5 keep their previous contents. Elements past index 4 match no
        ' Case and are ignored.
        For intJ = 0 To strData.GetUpperBound(0)

            'データ退避項目（10)

            Select Case intJ

                    'Command*定義

                Case 0
                    ' Each element is shifted up by one slot, for example strData(0) goes to
                    ' gudtCommandData(1).
                    gudtCommandData(1).mstrConnand = strData(intJ)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(intJ)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(intJ)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(intJ)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(intJ)

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Copies indexes 1 to 30 of a split header row into the 30 header name fields of slot intI,
    ''' without trimming. A row with fewer than 31 elements raises an index error.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        '戻り値用定義項目（30)
        With gudt帳票ヘッダー項目Data(intI)

            ' Index 0 holds the Dummy placeholder, so the first header name starts at index 1.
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
            ' Index 30 is the last one read. With header row A, indexes 21 to 30 are empty, so
            ' fields 21 to 30 become empty strings.
            .mstrHeaderNm30 = strData(30)

        End With
    End Sub

    ''' <summary>
    ''' Converts a split check box row into slot intI of gudtチェックボックス項目Data. Numeric fields go
    ''' through CInt, so a blank or non-numeric value throws, and during load that throw reaches the
    ''' Catch that closes the form.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        '戻り値用定義項目（20)
        With gudtチェックボックス項目Data(intI)
            ' CInt ignores leading zeros, so "062" becomes 62 and "024" becomes 24.
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))

            ' VB's CBool on a numeric string treats "0" as False and any other number as True, so
            ' the 1 and 0 flags in the rows become True and False.
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10)

            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14)

            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18)

            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22)

            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26)

            ' The sixth block ends at index 30. In the default rows, index 31 is the empty element
            ' left by the trailing comma, and it is not read.
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30)

        End With


    End Sub


End Class
