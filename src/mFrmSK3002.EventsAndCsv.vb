' Reads screen-definition rows into the global radio-box and item tables, sets initial focus on
' the print-range form, runs the quarterly aggregation, and writes the result as CSV. The
' definition converters take one already-split row plus a target index and overwrite that slot of
' gudtラジオボックス項目Data or gudt項目Data. Quarterly data takes two modal passes through gFrm集計明細 over the
' same quarter range and advances the progress bar between them. CSV export configures gobjCommDB,
' asks it for a target file, then writes a header line and a column-title line. Each write step
' stops the chain on failure, so no success message appears after any error.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.Math

Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

    '画面項目定義XMLファイル
    Private mstr画面定義_File As String = "\INI\SK3002_ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ.xml"
    ''' <summary>
    ''' GetEncoding throws if the runtime has no Shift_JIS code page available, for example on .NET
    ''' Core without a registered code-pages provider.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    'シリアライズ用のXmlSerializerオブジェクトを作成
    Dim serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Element 0 of strData is never read. Fields 1–6 give the flag, group box name, location and
    ''' size. Six four-field groups follow (shown flag, X, Y, caption): option n reads indices
    ''' 7+4(n−1) to 10+4(n−1), so option 3 uses 15–18. A row needs at least 31 elements, or an
    ''' IndexOutOfRangeException is thrown. CInt and CBool throw InvalidCastException on non-numeric
    ''' or non-Boolean text.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        gudtラジオボックス項目Data(intI).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intI).mstrchkNm1 = strData(10)

        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intI).mstrchkNm2 = strData(14)

        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intI).mstrchkNm3 = strData(18)

        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intI).mstrchkNm4 = strData(22)

        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intI).mstrchkNm5 = strData(26)

        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intI).mstrchkNm6 = strData(30)

    End Sub

    ''' <summary>
    ''' Element 0 is skipped here too. The trailing comment numbers are labels and do not match the
    ''' array indices; for example, the key type is read from index 3.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        '-------------------------------------------------------------------------------
        '   項目定義体への変換
        '-------------------------------------------------------------------------------
        gudt項目Data(intI).mstrName = strData(1)                   '1.項目名
        gudt項目Data(intI).mintFlag = CInt(strData(2))             '2.項目型
        gudt項目Data(intI).mintKey = CInt(strData(3))              '4.キー区分
        gudt項目Data(intI).mintPosX = CInt(strData(4))             '5.表示Ｘ座標
        gudt項目Data(intI).mintPosY = CInt(strData(5))             '6.表示Ｙ座標
        gudt項目Data(intI).mintIndex = CInt(strData(6))            '8.カーソル遷移順位
        gudt項目Data(intI).mintTabStop = CInt(strData(7))          '9.タブストップ 
        gudt項目Data(intI).mintHome = CInt(strData(8))             '初期カーソル位置
        gudt項目Data(intI).mintOrder = CInt(strData(9))            '10.起動時表示順位
        gudt項目Data(intI).mintNoteFlag = CInt(strData(10))        '11.注釈表示
        gudt項目Data(intI).mstrNoteContents = strData(11)          '11.注釈
        ' Field 12 is read only for items of type 1; every other type stores 0. A type-10 row with
        ' 1 in field 12 is therefore still excluded from CSV output.
        If gudt項目Data(intI).mintFlag = 1 Then
            gudt項目Data(intI).mintToTxtFlag = CInt(strData(12))   '1.CSV書出時出力
        Else
            gudt項目Data(intI).mintToTxtFlag = 0               '1.CSV書出時非出力
        End If
        ' Item 16 keeps its initial From/To as trimmed text, so any text is accepted. Every other
        ' item converts fields 13 and 14 with CLng, where a blank or non-numeric value throws.
        If intI = 16 Then
            gudt項目Data(intI).mstrInitFrom = strData(13).Trim     '初期値
            gudt項目Data(intI).mstrInitTo = strData(14).Trim      '初期値
        Else
            gudt項目Data(intI).mlngInitFrom = CLng(strData(13))     '初期値
            gudt項目Data(intI).mlngInitTo = CLng(strData(14))      '初期値
        End If
        gudt項目Data(intI).mintNnsMaxByte = CInt(strData(15))      'ﾆｯｽｳﾝ項目用最大ﾊﾞｲﾄ数
        gudt項目Data(intI).mintCopyFlag = CInt(strData(16))        'ｺﾋﾟｰ対象
        gudt項目Data(intI).mstrMemo1 = strData(17)                 'ﾒﾓ
        gudt項目Data(intI).mstrMemo2 = strData(18)                 'ﾒﾓ
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the lookup table's schema with a composite primary key (MAIN Integer, SUB Long) and a
    ''' name column, then has gobjSname fill it for company gintIni会社. Columns.Add throws
    ''' DuplicateNameException if the same column is added twice, so this must run only once per
    ''' table instance.
    ''' </summary>
    Private Sub subGetSnameNM()
        Dim pKey(1) As DataColumn
        pKey(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        pKey(1) = gdtbSname.Columns.Add("SUB", GetType(Long))
        gdtbSname.PrimaryKey = pKey
        gdtbSname.Columns.Add("NM", GetType(String))
        With gobjSname
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSname)
        End With
    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

    End Sub

    ''' <summary>
    ''' When the processing store is 99999, focus goes to the from-month box only if item 1 has type
    ''' 10 or 11; otherwise focus goes there unconditionally. gudt項目Data(1) must already be loaded
    ''' before this runs.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                gFrmプリント範囲.txt年月From.Focus()
                gFrmプリント範囲.txt年月From.SelectAll()
            End If
        Else
            gFrmプリント範囲.txt年月From.Focus()
            gFrmプリント範囲.txt年月From.SelectAll()
        End If


    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
        End With
    End Sub

    ''' <summary>
    ''' Returns quietly if the print-range form no longer exists. The cancel flag is cleared after
    ''' every lost-focus event, so setting it affects only the one event that follows.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then Return
        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                Select Case e
                    Case Else
                End Select
            End If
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
    ''' Applies the same focus rule as gFrmプリント範囲_ShownGo, and the two copies must change together.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        If gintIni処理店舗 = 99999 Then
            If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                gFrmプリント範囲.txt年月From.Focus()
                gFrmプリント範囲.txt年月From.SelectAll()
            End If
        Else
            gFrmプリント範囲.txt年月From.Focus()
            gFrmプリント範囲.txt年月From.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Both passes use the same quarter From/To from gobj日付管理. Only those two parameters of
    ''' gPara基本(1) are set after sub集計明細_共通項目作成 runs. The progress bar slot 1 advances through 6, 7,
    ''' 8 and 9, and each step is redrawn with cntsubFP_Disp(6).
    ''' </summary>
    Public Sub sub4半期ﾃﾞｰﾀ取得()
        With gFrmプリント範囲
            Call sub集計明細_共通項目作成()
            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)
            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart４半日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd４半日付
                .ShowDialog()
            End With
            ' Output of the first pass goes only to the work table; the main and store-total
            ' tables are fed from the second pass.
            Call subdtbData_To_dtbWork_Syori(2)
            .CntFP.mcntFPintPbar(1) = 7
            .CntFP.cntsubFP_Disp(6)

            Call sub集計明細_共通項目作成()
            .CntFP.mcntFPintPbar(1) = 8
            .CntFP.cntsubFP_Disp(6)
            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart４半日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd４半日付
                .ShowDialog()
                ' Only rows from the second pass are added to mdecRec_Cnt.
                mdecRec_Cnt += .gudtOutTable_1.Rows.Count
            End With
            Call subdtbData_To_dtbMain_Syori(2)
            Call subdtbData_To_dtbTenpoTotal_Syori(2)
            .CntFP.mcntFPintPbar(1) = 9
            .CntFP.cntsubFP_Disp(6)
        End With
    End Sub

    ''' <summary>
    ''' Message 26 is shown before the file prompt and message 27 after a complete write. Status 1,
    ''' status 2 and any other non-zero status each show their own message (21, 22 and 20) and write
    ''' nothing.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intStatus As Integer = Nothing
        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' A setting of 1 makes the dialog start in the last-used folder; any other value uses the
        ' configured default path.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        Call gobjCommDB.pfcCSV_Write_Main()
        intStatus = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus
            Case 0
                ' If either the header or the item write fails, the success message is skipped and
                ' the last-used path is not updated.
                If fncCSV_Write_Head() Then
                    If fncCSV_Write_Item() Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' Stores the chosen path so the next export can start there when the
                        ' last-used option is 1.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select
    End Sub

    ''' <summary>
    ''' The period label comes from gintRbnFlag2: 1 daily, 2 week, 3 monthly, 4 quarter, 5 year, 6
    ''' period. With 3 the line is the space-stripped title plus "(月次)(" &amp; gstrPGMID &amp; ")"
    ''' and CRLF. A value outside 1–6 leaves strValue as an empty string, and that empty string is
    ''' still written.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        'ヘッダーのタイトルを作成
        Dim strValue As String = ""
        Select Case gintRbnFlag2
            Case 1
                strValue = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(日次)" & "(" & gstrPGMID & ")" & vbCrLf
            Case 2
                strValue = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(週)" & "(" & gstrPGMID & ")" & vbCrLf
            Case 3
                strValue = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(月次)" & "(" & gstrPGMID & ")" & vbCrLf
            Case 4
                strValue = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(4半期)" & "(" & gstrPGMID & ")" & vbCrLf
            Case 5
                strValue = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(年次)" & "(" & gstrPGMID & ")" & vbCrLf
            Case 6
                strValue = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(期間)" & "(" & gstrPGMID & ")" & vbCrLf
        End Select

        ' Message 20 appears here only when the header write itself fails. A failure in
        ' fncCSV_Write_Title is reported inside that function and only passed on as False.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strValue) Then
            If fncCSV_Write_Title() Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    ''' <summary>
    ''' Concatenates 20 column names into one line. Every fragment except the last ends with a
    ''' comma, so no empty column is produced. Unlike the header, no CRLF is added here. Data rows
    ''' must follow this same column order to line up under the titles.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strValue As String = "店舗／事業部,店舗名称／事業部名称,順位,ﾌﾞﾗﾝﾄﾞ名称,"
        strValue += "前年売上＿実績,前年売上＿Ｐ,前年売上＿Ｐ＿構成比,"

        strValue += "前年売上＿Ｓ,前年売上＿Ｓ＿構成比,前年売上＿粗利額,前年比,"

        strValue += "売上実績＿Ｐ,売上実績＿Ｐ＿構成比,売上実績＿Ｓ,売上実績＿Ｓ＿構成比,"

        strValue += "売上実績＿合計,売上実績＿粗利額,売上構成比,"

        strValue += "利益率,在庫回転日数"

        ' The second argument is True here but False for the header line. On failure, message 20
        ' is shown in a message box before returning False.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strValue) Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

End Class
