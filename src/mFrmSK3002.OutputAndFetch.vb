' Runs the output action chosen on the print-range form and fills the data tables that output
' needs. Each request resets the progress bar and message, prepares the work, main and store-total
' tables, records the selected radio option, then branches on the function-key code. Preview,
' print, PDF and CSV all pass the same condition check and run the print processing, and they
' produce output only when mdecRec_Cnt is above zero. Each fetch routine shows the shared detail
' form gFrm集計明細 twice with a date range, copying its result into the work table and then into the
' main and store-total tables, and adds to mdecRec_Cnt only on the second pass.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class mFrmSK3002
	Inherits System.Windows.Forms.Form

	'**************************************************************************************
	'   機能：プリント範囲フォームで選択したプリント種類に応じて、プリント実行
	'
	'  機能：
	'       Mode 1: プレビュー
	'       Mode 2: 印刷
	' 　　　Mode 3: ＰＤＦ
	'       Mode 4: ＣＳＶ
	'**************************************************************************************

    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' One report form instance is created per call, and at most one branch shows it, with
        ' gintPrintType selecting its mode.
        Dim objFrmRptPrint As New mFrmRptPrint

        Dim int_ERR As Integer

        With gFrmプリント範囲
            ' Index 1 of the progress array goes back to 0 and the message is emptied, so nothing
            ' from the previous run stays on screen; display code 6 redraws the bar and code 5 the
            ' message, as in the rest of this file.
            .CntFP.mcntFPintPbar(1) = 0             'プログレスバー初期化
            .CntFP.cntsubFP_Disp(6)                   'プログレスバー
            .CntFP.mcntFPstrMsg = ""   　　　　　　 　'メッセージ初期化
            .CntFP.cntsubFP_Disp(5)                       'メッセージ表示
        End With

        ' These run before the Select, so the tables are reset even for the settings and close
        ' keys.
        Call subWorkDataTable_Set()                 'データテーブルのセット
        Call subMainDataTable_Set()
        Call subTenpoTotalDataTable_Set()

        ' Starting at 0 means the flag stays 0 when none of rbn2_1 to rbn2_6 is checked; otherwise
        ' the first checked button in this order wins, e.g. rbn2_3 checked gives 3.
        gintRbnFlag2 = 0
        If gFrmプリント範囲.rbn2_1.Checked = True Then
            gintRbnFlag2 = 1
        ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
            gintRbnFlag2 = 2
        ElseIf gFrmプリント範囲.rbn2_3.Checked = True Then
            gintRbnFlag2 = 3
        ElseIf gFrmプリント範囲.rbn2_4.Checked = True Then
            gintRbnFlag2 = 4
        ElseIf gFrmプリント範囲.rbn2_5.Checked = True Then
            gintRbnFlag2 = 5
        ElseIf gFrmプリント範囲.rbn2_6.Checked = True Then
            gintRbnFlag2 = 6
        End If
        ' A key code that matches none of these cases does nothing beyond the preparation above.
        Select Case e
            Case C_F設定              'プリント項目選択

                ' The settings dialog is modal and is disposed once it closes; the range form is
                ' then redrawn with display code 1.
                Dim FrmSetting As New FrmSK3002_設定
                FrmSetting.ShowDialog()
                FrmSetting.Dispose()
                FrmSetting = Nothing

                With gFrmプリント範囲
                    .CntFP.cntsubFP_Disp(1)
                End With

            Case C_F終了 'フォームを閉じて、終了

                ' The value is copied out of the range form before that form is closed.
                glngIni担当者 = gFrmプリント範囲.glngIni担当者
                gFrmプリント範囲.Close()
                Close()

            Case C_F印刷 'レポートプレビュー処理（Mode 1）

                ' Output follows only when the checks pass and the processing leaves mdecRec_Cnt
                ' above zero; otherwise no report form opens.
                If fnc実行条件チェック() = True Then
                    subプリント実行処理()
                    If mdecRec_Cnt > 0 Then
                        ' gintPrintType is set just before ShowDialog, so the same report form
                        ' serves preview (1), print (2) and PDF (3).
                        gintPrintType = 1      'プレビュー

                        objFrmRptPrint.ShowDialog()
                        objFrmRptPrint = Nothing
                    End If
                End If

            Case C_F即印刷   'レポート印刷処理

                If fnc実行条件チェック() = True Then
                    subプリント実行処理()
                    If mdecRec_Cnt > 0 Then
                        gintPrintType = 2      '印刷

                        objFrmRptPrint.ShowDialog()
                        objFrmRptPrint = Nothing
                    End If
                End If

            Case C_FＰＤＦ 'レポートをPDFファイルで書き出し（Mode 3）

                If fnc実行条件チェック() = True Then
                    subプリント実行処理()
                    If mdecRec_Cnt > 0 Then
                        ' Unlike preview and print, the PDF path first puts a progress message on
                        ' the range form, because writing the file comes before the form opens.
                        With gobjCommDB
                            ' The display text changes only when message 28 is found; otherwise
                            ' the previous message stays.
                            If .FncGET_MSG(28, 28) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)


                        '書き出し処理（各種データをPDFファイルへ書き出し）
                        int_ERR = subPDFFile_Out()
                        ' The report form opens in PDF mode only when the writer returns 0; any
                        ' other return leaves the form closed and the message as it was.
                        If int_ERR = 0 Then
                            '書き出したPDFファイルを開く
                            gintPrintType = 3         'ＰＤＦ

                            objFrmRptPrint.ShowDialog()
                            objFrmRptPrint = Nothing
                        End If
                    Else
                        ' With no records the message is cleared, so no message is left on the
                        ' range form.
                        With gobjCommDB
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                        End With

                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If

            Case C_FＣＳＶ
                If fnc実行条件チェック() = True Then
                    subプリント実行処理()
                    ' CSV does not use the report form or gintPrintType; the file is written
                    ' directly when records exist.
                    If mdecRec_Cnt > 0 Then
                        'CSVファイルの書き出し処理（各種データをCSV）
                        Call subＣＳＶ書出処理()
                    Else
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""

                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If


        End Select


        ' e is passed ByVal, so this only resets the local copy and the caller's value is
        ' unchanged.
        e = 0
    End Sub

    ''' <summary>
    ''' Returns False and shows message 17 when the range form reports a row-unit error or when none
    ''' of chk1_1, chk1_2 and chk1_3 is checked; otherwise returns True. For example, only chk1_2
    ''' checked passes.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnMode As Boolean                  '判定フラグ
        blnMode = True

        With gFrmプリント範囲
            '最大９行単位指定でエラーの場合はメッセージを表示し終了

            If .mblnERR_On = True Then
                With gobjCommDB
                    ' The message text is replaced only if message 17 is found; display code 5
                    ' redraws it either way.
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                .CntFP.cntsubFP_Disp(5)
                blnMode = False
                fnc実行条件チェック = blnMode
                Exit Function
            End If

            ' And evaluates all three boxes; the check fails only when every box is unchecked.
            If .chk1_1.Checked = False And .chk1_2.Checked = False And .chk1_3.Checked = False Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                .CntFP.cntsubFP_Disp(5)
                blnMode = False
                fnc実行条件チェック = blnMode
                Exit Function
            End If

        End With

        fnc実行条件チェック = blnMode

    End Function

    ''' <summary>
    ''' 前年_4半期データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub前年_4半期ﾃﾞｰﾀ取得()
        ' Runs two passes of the detail form over the quarter range. The first pass feeds only the
        ' work table, and the second feeds the main and store-total tables and adds its row count
        ' to mdecRec_Cnt. The progress bar goes through 2 to 5.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲    'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        FrmRange = gFrmプリント範囲

        ' Common items are rebuilt before each pass because both passes reuse the same global
        ' detail form.
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
        End With

        ' FrmMeisai is re-read from gFrm集計明細 for each pass; setting the local to Nothing later
        ' does not release the global form.
        FrmMeisai = gFrm集計明細

        'メイン集計期間（４半期単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart４半日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd４半日付
        End With
        ' ShowDialog blocks until the detail form closes, so its output exists before the copy
        ' below runs.
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        ' The first pass goes into the work table with argument 1 and does not change mdecRec_Cnt.
        Call subdtbData_To_dtbWork_Syori(1)   '４半期データ
        
        '前年同月の４半期単位
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With

        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
        End With


        FrmMeisai = gFrm集計明細

        'メイン集計期間（４半期単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart４半日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd４半日付
        End With
        FrmMeisai.ShowDialog()
        ' Rows are read before the local reference is cleared; e.g. a count of 0 plus 120 output
        ' rows gives 120, and that total decides whether any output follows.
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        ' The main table is filled before the store totals, both with argument 1 like the work
        ' table above.
        Call subdtbData_To_dtbMain_Syori(1)                       '前年同月の４半期単位
        Call subdtbData_To_dtbTenpoTotal_Syori(1)                 '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

        ' Only the local reference is cleared; gFrmプリント範囲 still holds the range form.
        FrmRange = Nothing

    End Sub

    ''' <summary>
    ''' 前年_年次データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub前年_年次ﾃﾞｰﾀ取得()
        ' Follows the same two-pass pattern as the quarter routine, with the year start and end
        ' values and progress steps 2 to 5.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲    'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細            '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（年度単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart年日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd年日付
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        Call subdtbData_To_dtbWork_Syori(1)                   '年度単位のデータ取得

        '前年同月の年度単位
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With

        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（年度単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart年日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd年日付
        End With
        FrmMeisai.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(1)                  '前年同月の年度単位
        Call subdtbData_To_dtbTenpoTotal_Syori(1)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing

    End Sub

    ''' <summary>
    ''' 前年_日次データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub前年_日次ﾃﾞｰﾀ取得()
        ' Follows the same two-pass pattern, taking the range from mintStartDate and mintEndDate,
        ' with progress steps 2 to 5.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲    'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（指定期間）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStartDate
            .gPara基本(1).lngTo = gobj日付管理.mintEndDate
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        Call subdtbData_To_dtbWork_Syori(1)                   '指定期間のデータ取得

        '前年同月の指定期間
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With

        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（指定期間）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStartDate
            .gPara基本(1).lngTo = gobj日付管理.mintEndDate
        End With
        FrmMeisai.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(1)                  '前年同月の指定期間
        Call subdtbData_To_dtbTenpoTotal_Syori(1)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing

    End Sub


    ''' <summary>
    ''' 前年_月次データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub前年_月次ﾃﾞｰﾀ取得()
        ' Follows the same two-pass pattern with the month start and end values and argument 1 for
        ' every table copy.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲    'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（月単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        Call subdtbData_To_dtbWork_Syori(1)                   '月単位のデータ取得

        '前年同月の月単位
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With


        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（月単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        End With
        FrmMeisai.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(1)                  '前年同月の月単位
        Call subdtbData_To_dtbTenpoTotal_Syori(1)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing

    End Sub

    ''' <summary>
    ''' 前年_期間データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub前年_期間ﾃﾞｰﾀ取得()
        ' Follows the same two-pass pattern over mintStartDate to mintEndDate, with the same steps
        ' as the daily routine above.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲    'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（指定期間）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStartDate
            .gPara基本(1).lngTo = gobj日付管理.mintEndDate
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        Call subdtbData_To_dtbWork_Syori(1)                   '指定期間のデータ取得

        '前年同月の指定期間
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With

        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（指定期間）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStartDate
            .gPara基本(1).lngTo = gobj日付管理.mintEndDate
        End With
        FrmMeisai.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(1)                  '前年同月の指定期間
        Call subdtbData_To_dtbTenpoTotal_Syori(1)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing

    End Sub
    ''' <summary>
    ''' 前年_週データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub前年_週ﾃﾞｰﾀ取得()
        ' Follows the same two-pass pattern with the week start and end values; only the second
        ' pass adds to mdecRec_Cnt.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲    'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（週単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        Call subdtbData_To_dtbWork_Syori(1)                   '週単位のデータ取得

        '前年同月の週単位
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With

        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（週単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付
        End With
        FrmMeisai.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(1)                  '前年同月の週単位
        Call subdtbData_To_dtbTenpoTotal_Syori(1)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing

    End Sub
    ''' <summary>
    ''' 年次データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub年次ﾃﾞｰﾀ取得()
        ' Uses the year range like the earlier year routine, but passes argument 2 to every table
        ' copy and moves the progress bar through 6 to 9 instead of 2 to 5.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲      'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（年度単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart年日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd年日付
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        ' Argument 2 here, and in the main and store-total copies below, is what separates this
        ' routine's table handling from the argument-1 routines.
        Call subdtbData_To_dtbWork_Syori(2)                   '年度単位のデータ取得

        '前年同月の年度単位
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 7
            .CntFP.cntsubFP_Disp(6)
        End With

        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 8
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（年度単位）
        With FrmMeisai
            .gPara基本(1).lngFrom = gobj日付管理.mintStart年日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd年日付
        End With
        FrmMeisai.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(2)                  '前年同月の年度単位
        Call subdtbData_To_dtbTenpoTotal_Syori(2)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 9
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing
    End Sub

    ''' <summary>
    ''' 日次データ取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub日次ﾃﾞｰﾀ取得()
        ' Takes both ends of the range from txt日付From, so each pass covers a single day. It uses
        ' argument 2 for the table copies and progress steps 6 to 9.
        Dim FrmRange As Frmプリント範囲.mFrmプリント範囲      'プリント範囲フォーム
        Dim FrmMeisai As Frm集計明細.mFrm集計明細           '集計明細フォーム

        'プログレスバー表示
        FrmRange = gFrmプリント範囲
        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細


        'メイン集計期間（指定期間）
        With FrmMeisai
            ' Slashes are removed and the text is converted implicitly under Option Strict Off, so
            ' text in the form yyyy/mm/dd becomes the number yyyymmdd; text that is not numeric
            ' after removal makes the conversion throw.
            .gPara基本(1).lngFrom = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
            .gPara基本(1).lngTo = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
        End With
        FrmMeisai.ShowDialog()
        FrmMeisai = Nothing

        Call subdtbData_To_dtbWork_Syori(2)                   '指定期間のデータ取得

        '前年同月の指定期間
        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 7
            .CntFP.cntsubFP_Disp(6)
        End With


        Call sub集計明細_共通項目作成()

        'プログレスバー表示
        With FrmRange
            .CntFP.mcntFPintPbar(1) = 8
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmMeisai = gFrm集計明細

        'メイン集計期間（指定期間）
        With FrmMeisai
            .gPara基本(1).lngFrom = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
            .gPara基本(1).lngTo = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
        End With
        FrmMeisai.ShowDialog()
        ' As in the other routines, only this second pass adds rows to mdecRec_Cnt.
        mdecRec_Cnt = mdecRec_Cnt + FrmMeisai.gudtOutTable_1.Rows.Count
        FrmMeisai = Nothing

        Call subdtbData_To_dtbMain_Syori(2)                  '前年同月の指定期間
        Call subdtbData_To_dtbTenpoTotal_Syori(2)            '店舗単位計

        'プログレスバー表示
        With FrmRange
            ' Step 9 is the last progress value set here, as in the year routine.
            .CntFP.mcntFPintPbar(1) = 9
            .CntFP.cntsubFP_Disp(6)
        End With

        FrmRange = Nothing

    End Sub

End Class
