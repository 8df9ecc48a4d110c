' Builds the data behind the sales ranking printout. subプリント実行処理 fills the main table first with
' previous-year figures and then with current-period figures, each through the fetch routine that
' gintRbnFlag2 selects, and finally ranks and trims the rows. The shared date manager gobj日付管理 is
' reloaded before each of the two passes, so its start and end dates decide which year a fetch
' reads. Progress shows through the print-range form's panel step counter, and mdecRec_Cnt carries
' the row total that decides whether the no-data message appears. subPDFFile_Out drives the shared
' file writer and turns its status into a panel message.
Option Explicit On

Imports SK3002.ModSK3002_Main
Imports cntFkeyPanel86

Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

    '************************************************************************************************
    '*　機能：週データを取得し、ワークテーブルに更新を行う関数
    '*	入力：	
    '*	出力：無し
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Public Sub sub週ﾃﾞｰﾀ取得()

        ' Current-year weekly fetch: the summary dialog runs twice, each time after common items
        ' are rebuilt, and the progress counter moves through steps 6 to 9.
        With gFrmプリント範囲
            sub集計明細_共通項目作成()
            '次のステップを表示
            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                '対象週を取得
                .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付
                ' The week bounds must be set before ShowDialog, because the dialog reads
                ' gPara基本(1) when it runs.
                .ShowDialog()
            End With

            '対象週のみを取得
            subdtbData_To_dtbWork_Syori(2)
            '次のステップを表示
            .CntFP.mcntFPintPbar(1) = 7
            .CntFP.cntsubFP_Disp(6)

            sub集計明細_共通項目作成()
            '次のステップを表示
            .CntFP.mcntFPintPbar(1) = 8
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                '対象週を取得
                .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付
                .ShowDialog()
                ' Only this second pass adds to mdecRec_Cnt; the first pass feeds the work table
                ' and is not counted.
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count
            End With

            'ワークテーブルから指定範囲を取得
            subdtbData_To_dtbMain_Syori(2)

            'メインテーブルより店舗別合算テーブルを作成
            subdtbData_To_dtbTenpoTotal_Syori(2)
            '次のステップを表示
            .CntFP.mcntFPintPbar(1) = 9
            .CntFP.cntsubFP_Disp(6)

        End With
    End Sub
    '************************************************************************************************
    '*　機能：PDFファイル作成処理を行う
    '*	入力：	
    '*	出力：無し
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Function subPDFFile_Out() As Integer
        Dim intSTATUS As Integer

        ' Both full-width and half-width spaces are removed from the header title, so a title with
        ' spaces yields a file name with none, followed by an underscore, the program id and .PDF.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()

        ' The status is read back from the writer after pfcCSV_Write_Main; 0, 1 and 2 are the
        ' cancel cases named below, and any other value shows message 20.
        intSTATUS = gobjCommDB.mintCSV_Write_Status
        Select Case intSTATUS
            Case 0 'ファイル選択のキャンセル
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1 '保存先フォルダー選択のキャンセル
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                End With

            Case 2 '大分類選択のキャンセル
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

        End Select

        '保存しない時はここでリターン
        Return intSTATUS
    End Function
    '************************************************************************************************
    '*　機能：プリント実行処理をを行うサブルーチン
    '*	入力：
    '*	出力：無し
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Sub subプリント実行処理()

        Dim datYEAR As Date
        Dim dat前年ENDDate As Date

        With gFrmプリント範囲

            '処理状況メッセージを画面に表示
            
            .CntFP.mcntFPintPbar(0) = 10
            .CntFP.mcntFPintPbar(1) = 1
            '処理状況メッセージを表示
            .CntFP.cntsubFP_Disp(6)

            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            'フラグをセット
            gblnItemTenpo = .chk1_1.Checked
            'フラグをセット
            gblnGrup = .chk1_2.Checked
            'フラグをセット
            gblnAllTenpo = .chk1_3.Checked
            'ワークテーブル・メインテーブル・店舗別合算テーブルクリア
            gdtbWork.Clear()
            gdtbMain.Clear()
            gdtbTenpoTotal.Clear()

            '年月日範囲数をセット
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Modes 1 to 5 use a single date, so both previous-year bounds are the From date
            ' shifted back one year; mode 6 shifts From and To separately.
            If gintRbnFlag2 = 1 Or _
                gintRbnFlag2 = 2 Or _
                gintRbnFlag2 = 3 Or _
                gintRbnFlag2 = 4 Or _
                gintRbnFlag2 = 5 Then

                datYEAR = .txt日付From.Text
                datYEAR = DateAdd("yyyy", -1, datYEAR)
                dat前年ENDDate = .txt日付From.Text
                dat前年ENDDate = DateAdd("yyyy", -1, dat前年ENDDate)

            ElseIf gintRbnFlag2 = 6 Then

                '日付開始・日付終了の1年前の年月日セット
                datYEAR = .txt日付From.Text
                datYEAR = DateAdd("yyyy", -1, datYEAR)

                dat前年ENDDate = .txt日付To.Text
                dat前年ENDDate = DateAdd("yyyy", -1, dat前年ENDDate)

            End If

            ' The shifted dates are turned to text and their slashes removed so the date manager
            ' receives a digits-only form before it computes its ranges.
            gobj日付管理.mintStartDate = Replace(CStr(datYEAR), "/", "")
            gobj日付管理.mintEndDate = Replace(CStr(dat前年ENDDate), "/", "")


            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            mdecRec_Cnt = 0

            ' The main table's extra columns and brand rows are set up only when the first item
            ' flag is 1, and before either fetch pass runs.
            If gudt項目Data(0).mintFlag = 1 Then
                gobjMaker.mintKaisya = gintIni会社
                'メインワークテーブルの新規項目の設定
                subMainTable_New_Set()
            End If

            Select Case gintRbnFlag2
                Case 1 '日次選択
                    sub前年_日次ﾃﾞｰﾀ取得()
                Case 2 '週次選択
                    sub前年_週ﾃﾞｰﾀ取得()
                Case 3 '月次選択
                    sub前年_月次ﾃﾞｰﾀ取得()
                Case 4 '４半期選択
                    sub前年_4半期ﾃﾞｰﾀ取得()
                Case 5 '年次選択
                    sub前年_年次ﾃﾞｰﾀ取得()
                Case 6 '期間指定選択
                    sub前年_期間ﾃﾞｰﾀ取得()
            End Select


            ' Date manager settings are reset to the current period; the previous-year values set
            ' above would otherwise still drive the current fetch.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            gobj日付管理.mintStartDate = Replace(.txt日付From.Text, "/", "")
            ' For every mode except 6 the end date equals the From date, so the date manager works
            ' out the period span itself.
            gobj日付管理.mintEndDate = Replace(If(gintRbnFlag2 = 6, .txt日付To.Text, .txt日付From.Text), "/", "")

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            Select Case gintRbnFlag2
                Case 1 '日次選択
                    sub日次ﾃﾞｰﾀ取得()
                Case 2 '週次選択
                    sub週ﾃﾞｰﾀ取得()
                Case 3 '月次選択
                    sub月次ﾃﾞｰﾀ取得()
                Case 4 '４半期選択
                    sub4半期ﾃﾞｰﾀ取得()
                Case 5 '年次選択
                    sub年次ﾃﾞｰﾀ取得()
                Case 6 '期間指定選択
                    sub期間ﾃﾞｰﾀ取得()
            End Select

            '処理状況メッセージを画面に表示
            .CntFP.mcntFPintPbar(1) = 10
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            '処理状況メッセージを表示
            .CntFP.cntsubFP_Disp(5)
            '印刷対象データ抽出
            sub印刷対象ﾃﾞｰﾀ抽出(gFrmプリント範囲.txtレポートFrom.Text)

            ' A zero count means nothing to print: message 15 is shown, focus goes back to the
            ' store field if it is editable and to the date field otherwise, and the progress
            ' counter is reset to 0.
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1, MsgBoxStyle.OkOnly, )
                    End If
                End With
                '対象データなし
                If .txt店舗From.Enabled = True Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If

                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)
            End If

        End With
    End Sub
    '************************************************************************************************
    '*　機能：印刷対象データを抽出し、順位を設定する
    '*	入力：intFromRank　出力する順位
    '*	出力：無し
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Sub sub印刷対象ﾃﾞｰﾀ抽出(ByVal intFromRank As Integer)
        Dim dtrRow As DataRow
        Dim dtbRank As DataTable = gdtbMain.Clone()
        Dim dtbSort As DataTable
        Dim dtbSort2 As DataTable
        Dim dtbTop As DataTable
        Dim intGrup As Integer
        Dim i As Integer
        Dim intFirst As Integer
        Dim intRank As Integer
        Dim intTenpo As Integer
        Dim objKey() As Object
        Dim strSort As String = ""

        ' Rows are ordered by group and store, with the highest sales first inside each, so that a
        ' row's position in its group and store becomes its rank.
        strSort = "GRUP ASC, TENPO ASC, URI_KIN DESC "
        Dim dtvMain As DataView = gdtbMain.DefaultView
        dtbSort = gdtbMain.Clone()
        dtvMain.Sort = strSort
        Dim dtvSort As DataView
        Dim drvRow As DataRowView
        Dim drvRow2 As DataRowView

        '売上金額順に並べ替え
        For Each drvRow In dtvMain
            ' The sorted view is copied row by row into a clone, so gdtbMain afterwards holds its
            ' rows physically in sorted order.
            dtbSort.ImportRow(drvRow.Row)
        Next
        gdtbMain.Clear()
        gdtbMain = dtbSort

        If intFromRank = 0 Then
            mdecRec_Cnt = 0
            Exit Sub
        End If

        ReDim objKey(2)
        intRank = 0
        intFirst = 0
        intGrup = 0
        intTenpo = 0

        'グループ・店舗ごとに順位をセット
        For i = 0 To gdtbMain.Rows.Count - 1
            dtrRow = gdtbMain.Rows(i)
            If intFirst = 0 Then
                intGrup = CInt(dtrRow("GRUP"))
                intTenpo = CInt(dtrRow("TENPO"))
                intFirst = 1
            End If
            ' The rank counts up while group and store stay the same and restarts at 1 when either
            ' changes, e.g. (1,10,500), (1,10,300), (1,20,400) get ranks 1, 2 and 1.
            If intGrup = CInt(dtrRow("GRUP")) And intTenpo = CInt(dtrRow("TENPO")) Then
                intRank = intRank + 1
                dtrRow("RANK") = intRank
            Else
                intGrup = CInt(dtrRow("GRUP"))
                intTenpo = CInt(dtrRow("TENPO"))
                intRank = 1
                dtrRow("RANK") = intRank
            End If
            dtbRank.ImportRow(dtrRow)
        Next
        gdtbMain.Clear()
        gdtbMain = dtbRank

        'その他行の計算
        subその他行計算(intFromRank)

        '指定順位までを取得
        dtbTop = gdtbMain.Clone()
        For i = 0 To gdtbMain.Rows.Count - 1
            dtrRow = gdtbMain.Rows(i)
            ' Copying stops at the first row whose RANK exceeds intFromRank, and no row after it
            ' is examined.
            If intFromRank + 1 <= CInt(dtrRow("RANK")) Then
                Exit For
            End If
            dtbTop.ImportRow(dtrRow)
        Next
        gdtbMain = dtbTop

        'その他行を追加
        If gdtbMainOther.Rows.Count > 0 Then
            For i = 0 To gdtbMainOther.Rows.Count - 1
                dtrRow = gdtbMainOther.Rows(i)
                ' Rows from gdtbMainOther get rank 9999, so the final sort puts them after every
                ' ranked row in their group and store.
                dtrRow("RANK") = 9999
                gdtbMain.ImportRow(dtrRow)
            Next
        End If

        '順位順に並べ替え
        strSort = "GRUP ASC, TENPO ASC, RANK ASC "
        dtvSort = gdtbMain.DefaultView
        dtbSort2 = gdtbMain.Clone()
        dtvSort.Sort = strSort
        For Each drvRow2 In dtvSort
            dtbSort2.ImportRow(drvRow2.Row)
        Next
        gdtbMain.Clear()
        gdtbMain = dtbSort2

        ' The row count after trimming, including the other rows, is what the caller tests for
        ' zero.
        mdecRec_Cnt = gdtbMain.Rows.Count
    End Sub
    '************************************************************************************************
    '*　機能：メインワークテーブルの新規項目の設定を行う
    '*	入力：
    '*	出力：無し
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Sub subMainTable_New_Set()
        Dim i As Integer
        Dim intMax As Integer
        Dim strMaker As String
        Dim strTenpo As String = ""

        strMaker = ""

        With gFrmプリント範囲
            '店舗の条件
            If gudt項目Data(1).mintFlag = 1 Then
                ' When gintIni処理店舗 is 99999 the user's From to To store range is used; otherwise
                ' the range is From to From, which selects a single store.
                If gintIni処理店舗 = 99999 Then
                    ' CInt of the text box content raises an exception when the field is not
                    ' numeric.
                    strTenpo = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗To.Text)
                Else
                    strTenpo = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗From.Text)
                End If
            Else
                intMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
                If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                    ' The list starts with 0 so the SQL stays valid when no store is selected,
                    ' e.g. selecting stores 3 and 15 gives " AND A.CD IN ( 0 ,3,15 ) ".
                    strTenpo = " AND A.CD IN ( 0 "
                    For i = 0 To intMax - 1
                        If .gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                            strTenpo = strTenpo & "," & Format(.gFrm店舗選択.mudtTENPO_SET(i).intCd, "####")
                        End If
                    Next
                    strTenpo = strTenpo & " ) "
                End If
            End If

            'メーカーの条件
            If gudt項目Data(8).mintFlag = 1 Then
                strMaker = " AND B.CD BETWEEN  " & CInt(.txtメーカーFrom.Text) & " AND " & CInt(.txtメーカーTo.Text)
            Else
                intMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    ' The maker list uses the same leading-0 pattern and the selection from the
                    ' maker picker; flag values other than 1, 10 or 11 leave the condition empty.
                    strMaker = " AND B.CD IN ( 0 "
                    For i = 0 To intMax - 1
                        If .gFrmメーカー選択.mudtmaker_SET(i).blnSEL = True Then
                            strMaker = strMaker & "," & Format(.gFrmメーカー選択.mudtmaker_SET(i).intCd, "#########")
                        End If
                    Next
                    strMaker = strMaker & " ) "
                End If
            End If

            ' The fetch receives the same main table that the print routine cleared, together with
            ' the three checkbox flags and both SQL fragments.
            gobjMaker.FncMAKER_DT_Get_Print_Sub(gdtbMain, gblnItemTenpo, gblnAllTenpo, gblnGrup, strTenpo, strMaker)
        End With
    End Sub

    ''' <summary>
    ''' Holds one string for each setting item of the print screen, plus checkbox, radio button,
    ''' report header and printer values.
    ''' </summary>
    Public Structure XmlData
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
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

End Class
