' Adds sales rows into a main summary table keyed by group, store and maker, at up to three levels
' (per store, per store group, all stores) chosen by flags. subRowData_Syori fills the shared
' gItemData record from one source row with either prior-year (type 1) or current-year (type 2)
' amounts. It splits the sales amount into a P or S column by comparing it with a discount figure
' from the work table, then hands gItemData to subMain_Insert or subMain_Update. subMain_Insert
' builds a zeroed row and reuses subMain_Update, so new and existing rows are added to the same
' way. subdtbData_To_dtbTenpoTotal_Syori feeds each row of another form's output table to a
' separate per-row routine.
Option Strict Off
Option Explicit On
'************************************************************************************************
'　システム名　　　　：ＭＤシステム
'　サブシステム名　　：販売
'　プログラム名　　　：売上データリスト
'　プログラムID　　　：SK3002 
'　作成日付　　　　　：2010/01/05　
'************************************************************************************************

Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 処理行データセット処理
    ''' </summary>
    ''' <param name="intTYpe"></param>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        ' Three-element key (indexes 0 to 2) in group, store, maker order; Rows.Find on gdtbWork
        ' and gdtbMain needs their primary keys to have these three columns in this order.
        Dim w_keys(2) As Object
        Dim w_DROW_1 As DataRow

        ' Store and maker come from the source row once; the group and all-store sections below
        ' overwrite intGrup and intTENPO, so after this method gItemData holds the values of the
        ' last level that ran.
        gItemData.intTENPO = dROW.Item("GTENPO")
        gItemData.intMaker = dROW.Item("GMAKER")

        Dim w_decSecKin As Decimal = 0
        Dim w_decCharge As Decimal = 0

        '１．　店別集計
        If gblnItemTenpo = True Then
            ' The store's group code comes from the store code, so each store row lands under its
            ' own group.
            gItemData.intGrup = gFnc事業部ｺｰﾄﾞ取得(dROW.Item("GTENPO"))
            ' The key is filled before the type branch so the gdtbMain lookup after the branch has
            ' it whatever intTYpe is.
            w_keys(0) = gItemData.intGrup
            w_keys(1) = gItemData.intTENPO
            w_keys(2) = gItemData.intMaker
            If intTYpe = 1 Then
                w_keys(0) = gItemData.intGrup
                w_keys(1) = gItemData.intTENPO
                w_keys(2) = gItemData.intMaker
                ' The work table holds the discount total for the same key, used only to decide
                ' whether the amount counts as P or S.
                w_DROW_1 = gdtbWork.Rows.Find(w_keys)
                ' With no work row for this key, both split amounts stay zero and the sales amount
                ' is counted only in the total.
                If w_DROW_1 Is Nothing Then
                    gItemData.decZ_P_Kin = 0
                    gItemData.decZ_S_Kin = 0
                Else
                    ' (sales + discount) / 10 < discount holds exactly when sales < 9 × discount;
                    ' e.g. sales 900 and discount 200 give 110 < 200, so S, while discount 50
                    ' gives 95 ≥ 50, so P.
                    w_decCharge = (CDec(dROW.Item("URIALL_URKEI")) + CDec(w_DROW_1.Item("Z_URI_NEBIK"))) / 10
                    If w_decCharge < CDec(w_DROW_1.Item("Z_URI_NEBIK")) Then
                        gItemData.decZ_S_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_P_Kin = 0
                    Else
                        gItemData.decZ_P_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_S_Kin = 0
                    End If
                End If
                ' Total sales and gross profit are set whether or not a work row was found.
                gItemData.decZ_Uri_Kin = dROW.Item("URIALL_URKEI")
                gItemData.decZ_Ara_Kin = dROW.Item("URIALL_SORI")
                ' Current-year amounts are zeroed so gItemData carries only prior-year values for
                ' this row.
                gItemData.decP_Kin = 0
                gItemData.decS_Kin = 0
            ElseIf intTYpe = 2 Then
                w_keys(0) = gItemData.intGrup
                w_keys(1) = gItemData.intTENPO
                w_keys(2) = gItemData.intMaker
                w_DROW_1 = gdtbWork.Rows.Find(w_keys)
                If w_DROW_1 Is Nothing Then
                    gItemData.decP_Kin = 0
                    gItemData.decS_Kin = 0
                Else
                    ' Same P/S test as the prior-year branch, but with the current-year discount
                    ' column URI_NEBIK.
                    w_decSecKin = (CDec(dROW.Item("URIALL_URKEI")) + CDec(w_DROW_1.Item("URI_NEBIK"))) / 10
                    If w_decSecKin < CDec(w_DROW_1.Item("URI_NEBIK")) Then
                        gItemData.decS_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decP_Kin = 0
                    Else
                        gItemData.decP_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decS_Kin = 0
                    End If
                End If
                ' Current-year totals, with three extra amounts that exist only for type 2.
                gItemData.decUri_Kin = dROW.Item("URIALL_URKEI")
                gItemData.decAra_Kin = dROW.Item("URIALL_SORI")
                gItemData.decUri_Dkei = dROW.Item("URIALL_DKEI")
                gItemData.decZaiko_Ukei = dROW.Item("TOT1_UKEI")
                gItemData.decUri_Nebik = dROW.Item("URIALL_UNEBIK")
                ' Prior-year split amounts are zeroed so that values left in gItemData from an
                ' earlier type 1 row are not carried into this one.
                gItemData.decZ_P_Kin = 0
                gItemData.decZ_S_Kin = 0
            End If
            '店別集計追加
            w_DROW_1 = gdtbMain.Rows.Find(w_keys)
            ' No summary row for this key yet: one is created with this row's amounts, otherwise
            ' the amounts are added to the existing row. With a type other than 1 or 2 no amounts
            ' are set, and a new key still gets an all-zero row.
            If w_DROW_1 Is Nothing Then
                subMain_Insert(intTYpe)
            Else
                subMain_Update(intTYpe, w_DROW_1)
            End If
        End If

        '２．　店グループ毎
        If gblnGrup = True Then
            gItemData.intGrup = gFnc事業部ｺｰﾄﾞ取得(dROW.Item("GTENPO"))
            ' A fixed store value makes every store in one group share a single key per maker, so
            ' their amounts add into one group subtotal row.
            gItemData.intTENPO = 99999
            w_keys(0) = gItemData.intGrup
            w_keys(1) = gItemData.intTENPO
            w_keys(2) = gItemData.intMaker
            If intTYpe = 1 Then
                w_keys(0) = gItemData.intGrup
                w_keys(1) = gItemData.intTENPO
                w_keys(2) = gItemData.intMaker
                w_DROW_1 = gdtbWork.Rows.Find(w_keys)
                If w_DROW_1 Is Nothing Then
                    gItemData.decZ_P_Kin = 0
                    gItemData.decZ_S_Kin = 0
                Else
                    w_decCharge = (CDec(dROW.Item("URIALL_URKEI")) + CDec(w_DROW_1.Item("Z_URI_NEBIK"))) / 10
                    If w_decCharge < CDec(w_DROW_1.Item("Z_URI_NEBIK")) Then
                        gItemData.decZ_S_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_P_Kin = 0
                    Else
                        gItemData.decZ_P_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_S_Kin = 0
                    End If
                End If
                gItemData.decZ_Uri_Kin = dROW.Item("URIALL_URKEI")
                gItemData.decZ_Ara_Kin = dROW.Item("URIALL_SORI")
                gItemData.decP_Kin = 0
                gItemData.decS_Kin = 0
            ElseIf intTYpe = 2 Then
                w_keys(0) = gItemData.intGrup
                w_keys(1) = gItemData.intTENPO
                w_keys(2) = gItemData.intMaker
                w_DROW_1 = gdtbWork.Rows.Find(w_keys)
                If w_DROW_1 Is Nothing Then
                    gItemData.decP_Kin = 0
                    gItemData.decS_Kin = 0
                Else
                    w_decSecKin = (CDec(dROW.Item("URIALL_URKEI")) + CDec(w_DROW_1.Item("URI_NEBIK"))) / 10
                    If w_decSecKin < CDec(w_DROW_1.Item("URI_NEBIK")) Then
                        gItemData.decS_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decP_Kin = 0
                    Else
                        gItemData.decP_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decS_Kin = 0
                    End If
                End If
                gItemData.decUri_Kin = dROW.Item("URIALL_URKEI")
                gItemData.decAra_Kin = dROW.Item("URIALL_SORI")
                gItemData.decUri_Dkei = dROW.Item("URIALL_DKEI")
                gItemData.decZaiko_Ukei = dROW.Item("TOT1_UKEI")
                gItemData.decUri_Nebik = dROW.Item("URIALL_UNEBIK")
                gItemData.decZ_P_Kin = 0
                gItemData.decZ_S_Kin = 0
            End If
            '店ｸﾞﾙｰﾌﾟ集計追加
            w_DROW_1 = gdtbMain.Rows.Find(w_keys)
            If w_DROW_1 Is Nothing Then
                subMain_Insert(intTYpe)
            Else
                subMain_Update(intTYpe, w_DROW_1)
            End If
        End If

        '3．　全店集計
        If gblnAllTenpo = True Then
            ' Fixed group and store values make every store share one key per maker, giving an
            ' all-store total row.
            gItemData.intGrup = 999
            gItemData.intTENPO = 99999
            w_keys(0) = gItemData.intGrup
            w_keys(1) = gItemData.intTENPO
            w_keys(2) = gItemData.intMaker
            If intTYpe = 1 Then
                w_keys(0) = gItemData.intGrup
                w_keys(1) = gItemData.intTENPO
                w_keys(2) = gItemData.intMaker
                w_DROW_1 = gdtbWork.Rows.Find(w_keys)
                If w_DROW_1 Is Nothing Then
                    gItemData.decZ_P_Kin = 0
                    gItemData.decZ_S_Kin = 0
                Else
                    w_decCharge = (CDec(dROW.Item("URIALL_URKEI")) + CDec(w_DROW_1.Item("Z_URI_NEBIK"))) / 10
                    If w_decCharge < CDec(w_DROW_1.Item("Z_URI_NEBIK")) Then
                        gItemData.decZ_S_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_P_Kin = 0
                    Else
                        gItemData.decZ_P_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_S_Kin = 0
                    End If
                End If
                gItemData.decZ_Uri_Kin = dROW.Item("URIALL_URKEI")
                gItemData.decZ_Ara_Kin = dROW.Item("URIALL_SORI")
                gItemData.decP_Kin = 0
                gItemData.decS_Kin = 0
            ElseIf intTYpe = 2 Then
                w_keys(0) = gItemData.intGrup
                w_keys(1) = gItemData.intTENPO
                w_keys(2) = gItemData.intMaker
                w_DROW_1 = gdtbWork.Rows.Find(w_keys)
                If w_DROW_1 Is Nothing Then
                    gItemData.decP_Kin = 0
                    gItemData.decS_Kin = 0
                Else
                    w_decSecKin = (CDec(dROW.Item("URIALL_URKEI")) + CDec(w_DROW_1.Item("URI_NEBIK"))) / 10
                    If w_decSecKin < CDec(w_DROW_1.Item("URI_NEBIK")) Then
                        gItemData.decS_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decP_Kin = 0
                    Else
                        gItemData.decP_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decS_Kin = 0
                    End If
                End If
                gItemData.decUri_Kin = dROW.Item("URIALL_URKEI")
                gItemData.decAra_Kin = dROW.Item("URIALL_SORI")
                gItemData.decUri_Dkei = dROW.Item("URIALL_DKEI")
                gItemData.decZaiko_Ukei = dROW.Item("TOT1_UKEI")
                gItemData.decUri_Nebik = dROW.Item("URIALL_UNEBIK")
                gItemData.decZ_P_Kin = 0
                gItemData.decZ_S_Kin = 0
            End If
            '全店集計追加
            w_DROW_1 = gdtbMain.Rows.Find(w_keys)
            If w_DROW_1 Is Nothing Then
                subMain_Insert(intTYpe)
            Else
                subMain_Update(intTYpe, w_DROW_1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' メインデータセットの新しい行の作成
    ''' </summary>
    ''' <param name="intType"></param>
    ''' <remarks></remarks>
    Private Sub subMain_Insert(ByVal intType As Integer)
        Dim w_Row_Main As DataRow

        With gobjMaker
            ' The maker object is cleared first so no name from an earlier lookup is reused for
            ' this maker.
            .subメーカ_Clear_All()
            .mudtMAKER(0).mintKAISYA = gintIni会社
            .mudtMAKER(0).mintCD = gItemData.intMaker
            '取得に成功した場合
            If .fncメーカ_get() = True Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        gobjMaker.mudtMAKER(0).mstrNM = .mstrMsg_1
                    End If
                End With
            End If
        End With

        ' Every amount column starts at 0 because subMain_Update converts the current value with
        ' CDec, which would throw on DBNull.
        w_Row_Main = gdtbMain.NewRow
        w_Row_Main("GRUP") = gItemData.intGrup
        w_Row_Main("TENPO") = gItemData.intTENPO
        w_Row_Main("MAKER") = gItemData.intMaker
        w_Row_Main("NAME") = gobjMaker.mudtMAKER(0).mstrNM
        w_Row_Main("Z_URI_KIN") = 0
        w_Row_Main("Z_P_KIN") = 0
        w_Row_Main("Z_S_KIN") = 0
        w_Row_Main("Z_ARA_KIN") = 0
        w_Row_Main("URI_KIN") = 0
        w_Row_Main("P_KIN") = 0
        w_Row_Main("S_KIN") = 0
        w_Row_Main("ARA_KIN") = 0
        w_Row_Main("URI_DKEI") = 0
        w_Row_Main("ZAIKO_UKEI") = 0
        w_Row_Main("URI_NEBIK") = 0

        '集計値を更新に行き
        subMain_Update(intType, w_Row_Main)
        gdtbMain.Rows.Add(w_Row_Main)
    End Sub

    ''' <summary>
    ''' メインデーブルの集計エリアに売上データを集計する
    ''' </summary>
    ''' <param name="rowFind">更新対象行</param>
    ''' <remarks></remarks>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        '引数　intType 
        '　　　　=1 　前年売上
        '　　　　=2 　本年売上

        With rowFind

            ' Type 1 adds only to the prior-year columns and type 2 only to the current-year
            ' columns; any other value leaves the row unchanged.
            Select Case intType
                Case 1
                    ' Each column is a running sum: every source row that maps to this key adds
                    ' its amount once per call.
                    .Item("Z_URI_KIN") = CDec(.Item("Z_URI_KIN")) + gItemData.decZ_Uri_Kin          '前期売上　　金額
                    .Item("Z_P_KIN") = CDec(.Item("Z_P_KIN")) + gItemData.decZ_P_Kin            '前期売上(P) 金額
                    .Item("Z_S_KIN") = CDec(.Item("Z_S_KIN")) + gItemData.decZ_S_Kin                '前期売上(S) 金額
                    .Item("Z_ARA_KIN") = CDec(.Item("Z_ARA_KIN")) + gItemData.decZ_Ara_Kin              '前期粗利　　金額
                Case 2
                    .Item("URI_KIN") = CDec(.Item("URI_KIN")) + gItemData.decUri_Kin          '売上金額
                    .Item("P_KIN") = CDec(.Item("P_KIN")) + gItemData.decP_Kin            '売上金額（P）
                    .Item("S_KIN") = CDec(.Item("S_KIN")) + gItemData.decS_Kin                '売上金額（S）
                    .Item("ARA_KIN") = CDec(.Item("ARA_KIN")) + gItemData.decAra_Kin              '粗利金額
                    .Item("URI_DKEI") = CDec(.Item("URI_DKEI")) + gItemData.decUri_Dkei
                    .Item("ZAIKO_UKEI") = CDec(.Item("ZAIKO_UKEI")) + gItemData.decZaiko_Ukei
                    .Item("URI_NEBIK") = CDec(.Item("URI_NEBIK")) + gItemData.decUri_Nebik
            End Select

        End With
    End Sub
    ''' <summary>
    ''' 集計　売上データテーブル(gudtOutTable)　から　集計コントロールテーブル__店小計__(gdtbTenpoTotal)へ転送
    ''' </summary>
    ''' <param name="Type">処理タイプ</param>
    ''' <remarks></remarks>
    Private Sub subdtbData_To_dtbTenpoTotal_Syori(ByVal Type As Integer)
        Dim intIDX As Integer
        Dim intROWCNT As Integer

        With gFrm集計明細
            '店小計追加
            Select Case Type
                Case 1
                    ' The row count is read once before the loop; an empty table runs the loop
                    ' zero times (0 To -1).
                    intROWCNT = .gudtOutTable_1.Rows.Count
                    For intIDX = 0 To intROWCNT - 1
                        Call subRowData_Syori_TenpoTotal(1, .gudtOutTable_1.Rows(intIDX))
                    Next
                Case 2
                    ' Both cases walk the same gudtOutTable_1 rows in order and differ only in the
                    ' type passed on; any other Type value does nothing.
                    intROWCNT = .gudtOutTable_1.Rows.Count
                    For intIDX = 0 To intROWCNT - 1
                        Call subRowData_Syori_TenpoTotal(2, .gudtOutTable_1.Rows(intIDX))
                    Next
            End Select
        End With

    End Sub

End Class
