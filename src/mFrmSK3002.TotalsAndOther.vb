' Sums per-maker discount amounts and per-store sales amounts into shared form-level DataTables,
' and folds the lower-ranked rows of the main result into "その他" rows. Each routine takes one
' source row at a time, loads its values into the shared gItemData record, and adds them at up to
' three levels chosen by the flags gblnItemTenpo, gblnGrup and gblnAllTenpo: the store, its group
' (TENPO 99999) and the all-store total (GRUP 999, TENPO 99999). A keyed Rows.Find decides between
' inserting a new row and adding to an existing one, and every insert helper runs the matching
' update before Rows.Add. The store-total routine reads discount totals from gdtbWork under the
' same keys the discount routine writes, so when those rows are absent its amounts count as zero.
' The type argument 1 selects the previous-period (Z_) columns and 2 the current-period columns.
Imports System.Data.OracleClient
Imports ActiveReports.Export.Pdf
Imports ActiveReports

Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

#Region " 列データセット処理 "

    ''' <summary>
    ''' 全店計掛け率データを出力ワークテーブルにセットする
    ''' </summary>
    ''' <param name="intTYpe"></param>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    ''' '''' <history>
    ''' <para>2011.08.31 add 178(結果出力)　月初在庫の算出方法変更対応　START　</para>
    ''' </history>
    Private Sub subRowData_Syori_TenpoTotal(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        '----------------------------------------------------------------
        ' データ受け渡し準備処理()
        '----------------------------------------------------------------
        Dim strKEY(2) As Object                                 ' 検索キー
        ' Two-part key (GRUP, TENPO) for gdtbTenpoTotal, while strKEY is the three-part (GRUP,
        ' TENPO, MAKER) key for the discount rows in gdtbWork.
        Dim strKEY2(1) As Object                                ' 検索キー
        Dim rowFind As DataRow                                  ' 検索結果データ行
        ' Each of these holds one tenth of sales plus discount; the result is compared with the
        ' discount alone to decide whether the sales amount goes to the P or the S column.
        Dim decUriKei_Kake As Decimal
        Dim decZenUriKei_Kake As Decimal

        ' These are loaded once per row, but the group and all-store blocks below overwrite
        ' intTENPO (and intGrup), so after the call gItemData holds the key of the last level that
        ' was processed.
        gItemData.intTENPO = dROW.Item("GTENPO")
        gItemData.intMaker = dROW.Item("GMAKER")

        decUriKei_Kake = 0
        decZenUriKei_Kake = 0

        '店単位に集計
        If gblnItemTenpo = True Then
            'キーセット
            gItemData.intGrup = gFnc事業部ｺｰﾄﾞ取得(dROW.Item("GTENPO"))
            strKEY2(0) = gItemData.intGrup
            strKEY2(1) = gItemData.intTENPO

            ' Type 1 is the previous period. It fills only the Z_P and Z_S amounts, and those are
            ' the only ones that case 1 of subTenpoTotal_Update reads.
            If intTYpe = 1 Then
                'キーセット
                strKEY(0) = gItemData.intGrup
                strKEY(1) = gItemData.intTENPO
                strKEY(2) = gItemData.intMaker
                rowFind = gdtbWork.Rows.Find(strKEY)
                'レコード無し時の対応追加 2011/01/31
                If rowFind Is Nothing Then
                    gItemData.decZ_P_Kin = 0
                    gItemData.decZ_S_Kin = 0
                Else
                    ' (sales + discount) / 10 < discount is the same test as sales < 9 × discount.
                    ' For example, sales 800 and discount 100 give 90 < 100, so the sales go to
                    ' Z_S_Kin. Sales 900 and discount 100 give 100, which is not less than 100, so
                    ' they go to Z_P_Kin.
                    decZenUriKei_Kake = (CDec(dROW.Item("URIALL_URKEI")) + CDec(rowFind.Item("Z_URI_NEBIK"))) / 10
                    If decZenUriKei_Kake < CDec(rowFind.Item("Z_URI_NEBIK")) Then
                        gItemData.decZ_S_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_P_Kin = 0
                    Else
                        gItemData.decZ_P_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_S_Kin = 0
                    End If
                End If
                ' Current-period amounts are cleared so that no value left from an earlier type 2
                ' call remains in gItemData.
                gItemData.decP_Kin = 0
                gItemData.decS_Kin = 0

            ElseIf intTYpe = 2 Then
                ' This is set before the lookup, so URI_KIN still accumulates the sales when no
                ' discount row exists, even though P and S then receive zero.
                gItemData.decUri_Kin = dROW.Item("URIALL_URKEI")
                'キーセット
                strKEY(0) = gItemData.intGrup
                strKEY(1) = gItemData.intTENPO
                strKEY(2) = gItemData.intMaker
                rowFind = gdtbWork.Rows.Find(strKEY)
                'レコード無し時の対応追加 2011/01/31
                If rowFind Is Nothing Then
                    gItemData.decP_Kin = 0
                    gItemData.decS_Kin = 0
                Else
                    ' Same 9-to-1 split as the previous-period branch, but against URI_NEBIK, the
                    ' current-period discount total.
                    decUriKei_Kake = (CDec(dROW.Item("URIALL_URKEI")) + CDec(rowFind.Item("URI_NEBIK"))) / 10
                    If decUriKei_Kake < CDec(rowFind.Item("URI_NEBIK")) Then
                        gItemData.decS_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decP_Kin = 0
                    Else
                        gItemData.decP_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decS_Kin = 0
                    End If
                End If
                gItemData.decZ_P_Kin = 0
                gItemData.decZ_S_Kin = 0
            End If
            ' Adds this store's split amounts to its (GRUP, TENPO) total row, creating the row on
            ' first sight. Rows.Find needs gdtbTenpoTotal to have a primary key of these two
            ' columns.
            rowFind = gdtbTenpoTotal.Rows.Find(strKEY2)
            If rowFind Is Nothing Then
                subTenpoTotal_Insert(intTYpe)
            Else
                subTenpoTotal_Update(intTYpe, rowFind)
            End If
        End If

        ' Group level. The same row is added again under its group's key, so one source row can
        ' count at up to three levels in a single call.
        If gblnGrup = True Then
            'キーセット
            gItemData.intGrup = gFnc事業部ｺｰﾄﾞ取得(dROW.Item("GTENPO"))
            ' 99999 is the TENPO used for group rows. The discount lookup below therefore finds
            ' the group-level discount row that subRowWorkData_Syori wrote with the same TENPO,
            ' not the store's own row.
            gItemData.intTENPO = 99999
            strKEY2(0) = gItemData.intGrup
            strKEY2(1) = gItemData.intTENPO
            'キーセット

            If intTYpe = 1 Then
                strKEY(0) = gItemData.intGrup
                strKEY(1) = gItemData.intTENPO
                strKEY(2) = gItemData.intMaker
                rowFind = gdtbWork.Rows.Find(strKEY)
                'レコード無し時の対応追加 2011/01/31
                If rowFind Is Nothing Then
                    gItemData.decZ_P_Kin = 0
                    gItemData.decZ_S_Kin = 0
                Else
                    decZenUriKei_Kake = (CDec(dROW.Item("URIALL_URKEI")) + CDec(rowFind.Item("Z_URI_NEBIK"))) / 10
                    If decZenUriKei_Kake < CDec(rowFind.Item("Z_URI_NEBIK")) Then
                        gItemData.decZ_S_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_P_Kin = 0
                    Else
                        gItemData.decZ_P_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_S_Kin = 0
                    End If
                End If
                gItemData.decP_Kin = 0
                gItemData.decS_Kin = 0
            ElseIf intTYpe = 2 Then
                gItemData.decUri_Kin = dROW.Item("URIALL_URKEI")
                'キーセット
                strKEY(0) = gItemData.intGrup
                strKEY(1) = gItemData.intTENPO
                strKEY(2) = gItemData.intMaker
                rowFind = gdtbWork.Rows.Find(strKEY)
                'レコード無し時の対応追加 2011/01/31
                If rowFind Is Nothing Then
                    gItemData.decP_Kin = 0
                    gItemData.decS_Kin = 0
                Else
                    decUriKei_Kake = (CDec(dROW.Item("URIALL_URKEI")) + CDec(rowFind.Item("URI_NEBIK"))) / 10
                    If decUriKei_Kake < CDec(rowFind.Item("URI_NEBIK")) Then
                        gItemData.decS_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decP_Kin = 0
                    Else
                        gItemData.decP_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decS_Kin = 0
                    End If
                End If
                gItemData.decZ_P_Kin = 0
                gItemData.decZ_S_Kin = 0
            End If
            rowFind = gdtbTenpoTotal.Rows.Find(strKEY2)
            If rowFind Is Nothing Then
                subTenpoTotal_Insert(intTYpe)
            Else
                subTenpoTotal_Update(intTYpe, rowFind)
            End If
        End If


        ' All-store level, keyed by the fixed pair GRUP 999 and TENPO 99999, so every store's
        ' sales fall into one total row.
        If gblnAllTenpo = True Then
            'キーセット
            gItemData.intGrup = 999
            gItemData.intTENPO = 99999
            strKEY2(0) = gItemData.intGrup
            strKEY2(1) = gItemData.intTENPO

            If intTYpe = 1 Then
                strKEY(0) = gItemData.intGrup
                strKEY(1) = gItemData.intTENPO
                strKEY(2) = gItemData.intMaker
                rowFind = gdtbWork.Rows.Find(strKEY)
                'レコード無し時の対応追加 2011/01/31
                If rowFind Is Nothing Then
                    gItemData.decZ_P_Kin = 0
                    gItemData.decZ_S_Kin = 0
                Else
                    decZenUriKei_Kake = (CDec(dROW.Item("URIALL_URKEI")) + CDec(rowFind.Item("Z_URI_NEBIK"))) / 10
                    If decZenUriKei_Kake < CDec(rowFind.Item("Z_URI_NEBIK")) Then
                        gItemData.decZ_S_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_P_Kin = 0
                    Else
                        gItemData.decZ_P_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decZ_S_Kin = 0
                    End If
                End If
                gItemData.decP_Kin = 0
                gItemData.decS_Kin = 0
            ElseIf intTYpe = 2 Then
                gItemData.decUri_Kin = dROW.Item("URIALL_URKEI")
                'キーセット
                strKEY(0) = gItemData.intGrup
                strKEY(1) = gItemData.intTENPO
                strKEY(2) = gItemData.intMaker
                rowFind = gdtbWork.Rows.Find(strKEY)
                'レコード無し時の対応追加 2011/01/31
                If rowFind Is Nothing Then
                    gItemData.decP_Kin = 0
                    gItemData.decS_Kin = 0
                Else
                    decUriKei_Kake = (CDec(dROW.Item("URIALL_URKEI")) + CDec(rowFind.Item("URI_NEBIK"))) / 10
                    If decUriKei_Kake < CDec(rowFind.Item("URI_NEBIK")) Then
                        gItemData.decS_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decP_Kin = 0
                    Else
                        gItemData.decP_Kin = dROW.Item("URIALL_URKEI")
                        gItemData.decS_Kin = 0
                    End If
                End If
                gItemData.decZ_P_Kin = 0
                gItemData.decZ_S_Kin = 0
            End If
            ' One shared all-store row per period type, with the amounts adding up over every row
            ' passed in.
            rowFind = gdtbTenpoTotal.Rows.Find(strKEY2)
            If rowFind Is Nothing Then
                subTenpoTotal_Insert(intTYpe)
            Else
                subTenpoTotal_Update(intTYpe, rowFind)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Starts a new total row at zero for all five amount columns, so the first update leaves
    ''' exactly this call's amounts in it.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intType As Integer) '追加
        Dim rowNew As DataRow   '追加行データ

        rowNew = gdtbTenpoTotal.NewRow()
        rowNew.Item("GRUP") = gItemData.intGrup
        rowNew.Item("TENPO") = gItemData.intTENPO
        rowNew.Item("Z_P_KIN") = 0
        rowNew.Item("Z_S_KIN") = 0
        rowNew.Item("P_KIN") = 0
        rowNew.Item("S_KIN") = 0
        rowNew.Item("URI_KIN") = 0
        ' The update runs before Rows.Add, so the row enters the table already holding its values.
        ' Only the columns of the given type receive amounts; the others stay at zero.
        subTenpoTotal_Update(intType, rowNew)
        gdtbTenpoTotal.Rows.Add(rowNew)
    End Sub
    ''' <summary>
    ''' Adds the gItemData amounts to an existing total row. Type 1 touches only the previous-period
    ''' P/S columns and type 2 the current P/S and sales columns; any other value changes nothing.
    ''' </summary>
    Private Sub subTenpoTotal_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        '各項目の加算
        Select Case intType
            Case 1
                ' CDec assumes the stored value is numeric. The zeros set at insert ensure this
                ' for rows created here.
                rowFind.Item("Z_P_KIN") = CDec(rowFind.Item("Z_P_KIN")) + gItemData.decZ_P_Kin
                rowFind.Item("Z_S_KIN") = CDec(rowFind.Item("Z_S_KIN")) + gItemData.decZ_S_Kin
            Case 2
                rowFind.Item("P_KIN") = CDec(rowFind.Item("P_KIN")) + gItemData.decP_Kin
                rowFind.Item("S_KIN") = CDec(rowFind.Item("S_KIN")) + gItemData.decS_Kin
                rowFind.Item("URI_KIN") = CDec(rowFind.Item("URI_KIN")) + gItemData.decUri_Kin
        End Select
    End Sub
#End Region

#Region " ワークテーブル作成関連（明細取得後繰り返し処理）"

    ''' <summary>
    ''' データテーブル　⇒　汎用出力ワークテーブル 店業態制御処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subdtbData_To_dtbWork_Syori(ByVal Type As Integer)
        ' Loop index over the detail rows.
        Dim s As Integer
        Dim intMaxRow As Integer

        ' The shared detail form holds the source result table gudtOutTable_1.
        Dim frm As Frm集計明細.mFrm集計明細
        frm = gFrm集計明細

        ' Both cases read every row of gudtOutTable_1; only the period type handed to
        ' subRowWorkData_Syori differs, and any other Type processes nothing.
        Select Case Type
            Case 1
                intMaxRow = frm.gudtOutTable_1.Rows.Count

                For s = 0 To intMaxRow - 1
                    '各行のデータを出力ワークセット処理に渡す
                    subRowWorkData_Syori(1, frm.gudtOutTable_1.Rows(s))
                Next
            Case 2
                intMaxRow = frm.gudtOutTable_1.Rows.Count

                For s = 0 To intMaxRow - 1
                    '各行のデータを出力ワークセット処理に渡す
                    subRowWorkData_Syori(2, frm.gudtOutTable_1.Rows(s))
                Next
        End Select
        ' Drops only this local reference; the shared gFrm集計明細 is left as it was.
        frm = Nothing
    End Sub
#End Region

#Region " 列データセット処理 "

    ''' <summary>
    ''' 列データをワークテーブルにセットする
    ''' </summary>
    ''' <param name="intTYpe"></param>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    ''' '''' <history>
    ''' <para>2011.08.31 add 178(結果出力)　月初在庫の算出方法変更対応　START　</para>
    ''' </history>
    Private Sub subRowWorkData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        '----------------------------------------------------------------
        ' データ受け渡し準備処理()
        '----------------------------------------------------------------
        Dim strKEY(2) As Object                                 ' 検索キー
        ' Existing discount row for the current key, or Nothing if it is not present yet.
        Dim rowFind As DataRow                                  ' 検索結果データ行

        ' GTENPO and GMAKER are assigned through implicit conversion, so non-numeric values raise
        ' an error here.
        gItemData.intTENPO = dROW.Item("GTENPO")
        gItemData.intMaker = dROW.Item("GMAKER")
        ' The discount goes into exactly one of the two period fields and the other is zeroed, so
        ' the type passed to subWork_Update picks up the matching amount. Any type other than 1 or
        ' 2 leaves both fields unchanged.
        If intTYpe = 1 Then
            gItemData.decZ_Uri_Nebik = dROW.Item("URIALL_UNEBIK")
            gItemData.decUri_Nebik = 0
        ElseIf intTYpe = 2 Then
            gItemData.decUri_Nebik = dROW.Item("URIALL_UNEBIK")
            gItemData.decZ_Uri_Nebik = 0
        End If

        '店単位に集計
        If gblnItemTenpo = True Then

            '店グルップ単位集計キーセット
            gItemData.intGrup = gFnc事業部ｺｰﾄﾞ取得(dROW.Item("GTENPO"))
            '-----------------------------------------------------------------
            ' 第１行為　内訳部 SELECT（データレコード検索）処理
            '-----------------------------------------------------------------
            'Main部ダミー行付加時
            strKEY(0) = gItemData.intGrup
            ' Store-level key. The same (GRUP, TENPO, MAKER) triple is what
            ' subRowData_Syori_TenpoTotal later searches to split sales into P and S.
            strKEY(1) = gItemData.intTENPO
            strKEY(2) = gItemData.intMaker
            rowFind = gdtbWork.Rows.Find(strKEY)

            '-----------------------------------------------------------------
            ' 第１行為　内訳部 INSERT or UPDATE処理
            '-----------------------------------------------------------------
            If rowFind Is Nothing Then          'GetDataテータなしデータ（若しくはMain結果なし）
                '-------------------------------------------------------------
                '行追加処理
                '-------------------------------------------------------------
                'キーセット
                subWork_Insert(intTYpe)
            Else            'GetDataテータあり
                '-------------------------------------------------------------
                '行更新処理（当行の該当項目に対して、ブレイク計をセットする）
                '-------------------------------------------------------------
                subWork_Update(intTYpe, rowFind)
            End If

        End If

        ' Group level. The discount is added again under TENPO 99999, giving the group-wide
        ' discount per maker.
        If gblnGrup = True Then

            '店グルップ単位集計キーセット
            gItemData.intGrup = gFnc事業部ｺｰﾄﾞ取得(dROW.Item("GTENPO"))
            ' Overwrites the store number in gItemData, so the following levels never see the
            ' original GTENPO.
            gItemData.intTENPO = 99999
            '-----------------------------------------------------------------
            ' 第１行為　内訳部 SELECT（データレコード検索）処理
            '-----------------------------------------------------------------
            'Main部ダミー行付加時
            strKEY(0) = gItemData.intGrup
            strKEY(1) = gItemData.intTENPO
            strKEY(2) = gItemData.intMaker
            rowFind = gdtbWork.Rows.Find(strKEY)

            '-----------------------------------------------------------------
            ' 第１行為　内訳部 INSERT or UPDATE処理
            '-----------------------------------------------------------------
            If rowFind Is Nothing Then          'GetDataテータなしデータ（若しくはMain結果なし）
                '-------------------------------------------------------------
                '行追加処理
                '-------------------------------------------------------------
                'キーセット
                subWork_Insert(intTYpe)
            Else            'GetDataテータあり
                '-------------------------------------------------------------
                '行更新処理（当行の該当項目に対して、ブレイク計をセットする）
                '-------------------------------------------------------------
                subWork_Update(intTYpe, rowFind)
            End If
        End If
        ' All-store level. Every row's discount for a maker is summed under GRUP 999 and TENPO
        ' 99999.
        If gblnAllTenpo = True Then
            '全店計用設定
            gItemData.intGrup = 999
            gItemData.intTENPO = 99999
            '-----------------------------------------------------------------
            ' 第１行為　内訳部 SELECT（データレコード検索）処理
            '-----------------------------------------------------------------
            'Main部ダミー行付加時
            strKEY(0) = gItemData.intGrup
            ' The maker stays the row's own GMAKER at every level, so discount totals are always
            ' kept per maker.
            strKEY(1) = gItemData.intTENPO
            strKEY(2) = gItemData.intMaker
            rowFind = gdtbWork.Rows.Find(strKEY)

            '-----------------------------------------------------------------
            ' 第１行為　内訳部 INSERT or UPDATE処理
            '-----------------------------------------------------------------
            If rowFind Is Nothing Then          'GetDataテータなしデータ（若しくはMain結果なし）
                '-------------------------------------------------------------
                '行追加処理
                '-------------------------------------------------------------
                'キーセット
                subWork_Insert(intTYpe)
            Else            'GetDataテータあり
                '-------------------------------------------------------------
                '行更新処理（当行の該当項目に対して、ブレイク計をセットする）
                '-------------------------------------------------------------
                subWork_Update(intTYpe, rowFind)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Creates a discount row with both period columns at zero before adding the current amount, so
    ''' the later additions with CDec never meet an empty value.
    ''' </summary>
    Private Sub subWork_Insert(ByVal intType As Integer) '追加
        Dim rowNew As DataRow   '追加行データ

        rowNew = gdtbWork.NewRow()
        rowNew.Item("GRUP") = gItemData.intGrup
        rowNew.Item("TENPO") = gItemData.intTENPO
        rowNew.Item("MAKER") = gItemData.intMaker
        rowNew.Item("Z_URI_NEBIK") = 0
        rowNew.Item("URI_NEBIK") = 0
        ' The amount is applied before Rows.Add; the new row therefore holds this row's discount
        ' for the given type and zero for the other.
        subWork_Update(intType, rowNew)
        gdtbWork.Rows.Add(rowNew)
    End Sub

    ''' <summary>
    ''' Adds the discount for the given period to an existing row. Rows for type 1 and type 2 share
    ''' one row per key, one column each.
    ''' </summary>
    Private Sub subWork_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        '各項目の加算
        Select Case intType
            Case 1
                rowFind.Item("Z_URI_NEBIK") = CDec(rowFind.Item("Z_URI_NEBIK")) + gItemData.decZ_Uri_Nebik
            Case 2
                rowFind.Item("URI_NEBIK") = CDec(rowFind.Item("URI_NEBIK")) + gItemData.decUri_Nebik
        End Select

    End Sub
#End Region

#Region " その他行計算 ワークテーブル化処理 "

    ''' <summary>
    ''' 選択部門以外のデータをその他としてレポート用データテーブルに分類する
    ''' </summary>
    ''' <param name="intFromRank"></param>
    ''' <remarks></remarks>
    ''' '''' <history>
    ''' <para>2011.08.31 add 178(結果出力)　月初在庫の算出方法変更対応　START　</para>
    ''' </history>
    Private Sub subその他行計算(ByVal intFromRank As Integer)
        '----------------------------------------------------------------

        '========================================
        ' 処理項目()
        '----------------------------------------
        '
        '（１）手順１
        '
        ' 　（グループラインごとの小計データセットする処理）
        '
        '（２）手順２
        '
        '　　（大カテゴリーに付随する内訳情報を出力する）
        '
        '　　 ※グループラインは無く明細パターン
        '

        Dim drMAIN As DataRow                       ' データ行(データ検索ワーキング用)
        ' Receives gdtbMain's rows in RANK order, because the rows of a DataTable stay in physical
        ' order whatever view sort was used to import them.
        Dim dtOTHER_TEMP As DataTable               ' その他テンポラリーテーブル
        Dim intWk_Index As Integer                  ' データ行カウント用
        Dim strKEY() As Object                      ' 検索キー

        Dim rowFind As DataRow                      ' 検索結果データ行

        ' その他フィード対応

        Dim strSort As String = ""

        ' データソートビュー定義()
        Dim dv1 As DataView
        Dim drv As DataRowView

        ' An ascending sort means lower rank numbers come first in the rebuilt gdtbMain.
        strSort = "RANK ASC "
        dv1 = gdtbMain.DefaultView

        ' Clone copies the schema and constraints, including any primary key, but no rows.
        dtOTHER_TEMP = gdtbMain.Clone()

        dv1.Sort = strSort

        ' データClone()
        For Each drv In dv1
            ' ImportRow copies the values of each row in view order, so the new table is
            ' independent of the old one before the old one is cleared.
            dtOTHER_TEMP.ImportRow(drv.Row)
        Next

        ' The old table is emptied and the field then points at the sorted copy; any other
        ' reference still held to the old table now sees no rows.
        gdtbMain.Clear()
        gdtbMain = dtOTHER_TEMP

        intWk_Index = 0

        ReDim strKEY(2)

        ' gdtbWork is replaced by an empty table with gdtbMain's schema. Its earlier discount rows
        ' are gone after this, and the Find calls below rely on the primary key copied by Clone.
        gdtbWork.Clear()
        gdtbWork = gdtbMain.Clone

        intWk_Index = 0

        ' その他にまとめるデータ再作成()
        For intWk_Index = 0 To gdtbMain.Rows.Count - 1

            ' Rows are visited in rank order, and only rows whose RANK is greater than intFromRank
            ' are folded. For example, with intFromRank 10, ranks 1 to 10 are skipped and every
            ' row ranked 11 or higher is summed.
            drMAIN = gdtbMain.Rows(intWk_Index)


            ' 選択ランク以外が対象()

            If intFromRank < CInt(drMAIN.Item("RANK")) Then


                ' 項目ごとの計算設定()
                gItemData.intGrup = drMAIN.Item("GRUP")
                ' The key fields come from the main row, and the branches below replace MAKER (and
                ' for the group and all-store branches also TENPO and GRUP) with the fixed total
                ' values.
                gItemData.intTENPO = drMAIN.Item("TENPO")
                gItemData.intMaker = drMAIN.Item("MAKER")
                ' All eleven amounts of the row are copied, so subWork_Update can add the whole
                ' row to the "その他" total in one step.
                gItemData.decZ_Uri_Kin = drMAIN.Item("Z_URI_KIN")
                gItemData.decZ_P_Kin = drMAIN.Item("Z_P_KIN")
                gItemData.decZ_S_Kin = drMAIN.Item("Z_S_KIN")
                gItemData.decZ_Ara_Kin = drMAIN.Item("Z_ARA_KIN")
                gItemData.decUri_Kin = drMAIN.Item("URI_KIN")
                gItemData.decP_Kin = drMAIN.Item("P_KIN")
                gItemData.decS_Kin = drMAIN.Item("S_KIN")
                gItemData.decAra_Kin = drMAIN.Item("ARA_KIN")
                gItemData.decUri_Dkei = drMAIN.Item("URI_DKEI")
                gItemData.decZaiko_Ukei = drMAIN.Item("ZAIKO_UKEI")
                gItemData.decUri_Nebik = drMAIN.Item("URI_NEBIK")


                '店単位に集計
                If gblnItemTenpo = True And CInt(drMAIN.Item("TENPO")) <> 99999 Then
                    'キーセット
                    gItemData.intMaker = 999999999
                    ' MAKER 999999999 marks the single "その他" row per store or group, separate from
                    ' every real maker's row.
                    strKEY(0) = gItemData.intGrup
                    strKEY(1) = gItemData.intTENPO
                    strKEY(2) = gItemData.intMaker
                    ' VB's And does not short-circuit, so the TENPO and GRUP conversions in these
                    ' conditions run even when the flag is off; a non-numeric value therefore
                    ' fails whether or not that level is enabled.
                    rowFind = gdtbWork.Rows.Find(strKEY)

                    If rowFind Is Nothing Then          'GetDataテータなしデータ（若しくはMain結果なし）
                        '-------------------------------------------------------------
                        '行追加処理
                        '-------------------------------------------------------------
                        'キーセット
                        subWork_Insert()
                    Else            'GetDataテータあり
                        '-------------------------------------------------------------
                        '行更新処理（当行の該当項目に対して、ブレイク計をセットする）
                        '-------------------------------------------------------------
                        subWork_Update(rowFind)
                    End If
                End If

                ' グルップ計のカウント処理
                If gblnGrup = True And CInt(drMAIN.Item("TENPO")) = 99999 And CInt(drMAIN.Item("GRUP")) <> 999 Then
                    'キーセット
                    gItemData.intTENPO = 99999
                    ' Group rows in gdtbMain carry TENPO 99999; rows with GRUP 999 are kept out of
                    ' this branch and handled by the all-store branch instead.
                    gItemData.intMaker = 999999999
                    'キーセット
                    strKEY(0) = gItemData.intGrup
                    strKEY(1) = gItemData.intTENPO
                    strKEY(2) = gItemData.intMaker
                    ' Same find-or-insert pattern as the store level, on the group's "その他" key.
                    rowFind = gdtbWork.Rows.Find(strKEY)

                    If rowFind Is Nothing Then          'GetDataテータなしデータ（若しくはMain結果なし）
                        '-------------------------------------------------------------
                        '行追加処理
                        '-------------------------------------------------------------
                        'キーセット
                        subWork_Insert()
                    Else            'GetDataテータあり
                        '-------------------------------------------------------------
                        '行更新処理（当行の該当項目に対して、ブレイク計をセットする）
                        '-------------------------------------------------------------
                        subWork_Update(rowFind)
                    End If
                End If

                'AllTenpo計集計
                If gblnAllTenpo = True And CInt(drMAIN.Item("GRUP")) = 999 Then
                    'キーセット
                    gItemData.intGrup = 999
                    gItemData.intTENPO = 99999
                    ' All-store "その他" row. GRUP, TENPO and MAKER are all set to the fixed total
                    ' values, so every qualifying row with GRUP 999 lands in one row.
                    gItemData.intMaker = 999999999
                    'キーセット
                    strKEY(0) = gItemData.intGrup
                    strKEY(1) = gItemData.intTENPO
                    strKEY(2) = gItemData.intMaker
                    ' Only one row ever exists for this key, so after the first insert every later
                    ' match adds to it.
                    rowFind = gdtbWork.Rows.Find(strKEY)
                    'レコード無し時の対応追加 2011/01/31

                    If rowFind Is Nothing Then          'GetDataテータなしデータ（若しくはMain結果なし）
                        '-------------------------------------------------------------
                        '行追加処理
                        '-------------------------------------------------------------
                        'キーセット
                        subWork_Insert()
                    Else            'GetDataテータあり
                        '-------------------------------------------------------------
                        '行更新処理（当行の該当項目に対して、ブレイク計をセットする）
                        '-------------------------------------------------------------
                        subWork_Update(rowFind)
                    End If
                End If

            End If

        Next

        ' その他にまとめる必要のない 選択ランクの代入()
        gdtbMainOther = gdtbWork

    End Sub

    ''' <summary>
    ''' Parameterless overload used only for the "その他" rows. It starts every amount column at zero,
    ''' unlike the typed overload, which sets only the two discount columns.
    ''' </summary>
    Private Sub subWork_Insert() '追加
        Dim rowNew As DataRow   '追加行データ

        ' The new row uses the cloned gdtbMain schema, so all columns of a main row, such as NAME
        ' and the eleven amounts, are available.
        rowNew = gdtbWork.NewRow()
        rowNew.Item("GRUP") = gItemData.intGrup
        rowNew.Item("TENPO") = gItemData.intTENPO
        rowNew.Item("MAKER") = gItemData.intMaker
        ' A fixed label replaces a maker name, because this row stands for all the maker rows that
        ' were folded.
        rowNew.Item("NAME") = "その他"
        rowNew.Item("Z_URI_KIN") = 0
        rowNew.Item("Z_P_KIN") = 0
        rowNew.Item("Z_S_KIN") = 0
        rowNew.Item("Z_ARA_KIN") = 0
        rowNew.Item("URI_KIN") = 0
        rowNew.Item("P_KIN") = 0
        rowNew.Item("S_KIN") = 0
        rowNew.Item("ARA_KIN") = 0
        rowNew.Item("URI_DKEI") = 0
        rowNew.Item("ZAIKO_UKEI") = 0
        rowNew.Item("URI_NEBIK") = 0
        ' Adding the amounts before Rows.Add makes the first folded row's values the starting
        ' totals.
        subWork_Update(rowNew)
        gdtbWork.Rows.Add(rowNew)
    End Sub

    ''' <summary>
    ''' Adds every amount column of gItemData to the given row. Unlike the typed overload, it
    ''' ignores the period and sums previous and current values together.
    ''' </summary>
    Private Sub subWork_Update(ByVal rowFind As DataRow)

        ' Each column is read as Decimal; this holds for rows made by the insert above, which
        ' start every column at zero.
        rowFind.Item("Z_URI_KIN") = CDec(rowFind.Item("Z_URI_KIN")) + gItemData.decZ_Uri_Kin
        rowFind.Item("Z_P_KIN") = CDec(rowFind.Item("Z_P_KIN")) + gItemData.decZ_P_Kin
        rowFind.Item("Z_S_KIN") = CDec(rowFind.Item("Z_S_KIN")) + gItemData.decZ_S_Kin
        rowFind.Item("Z_ARA_KIN") = CDec(rowFind.Item("Z_ARA_KIN")) + gItemData.decZ_Ara_Kin
        rowFind.Item("URI_KIN") = CDec(rowFind.Item("URI_KIN")) + gItemData.decUri_Kin
        rowFind.Item("P_KIN") = CDec(rowFind.Item("P_KIN")) + gItemData.decP_Kin
        rowFind.Item("S_KIN") = CDec(rowFind.Item("S_KIN")) + gItemData.decS_Kin
        rowFind.Item("ARA_KIN") = CDec(rowFind.Item("ARA_KIN")) + gItemData.decAra_Kin
        rowFind.Item("URI_DKEI") = CDec(rowFind.Item("URI_DKEI")) + gItemData.decUri_Dkei
        rowFind.Item("ZAIKO_UKEI") = CDec(rowFind.Item("ZAIKO_UKEI")) + gItemData.decZaiko_Ukei
        rowFind.Item("URI_NEBIK") = CDec(rowFind.Item("URI_NEBIK")) + gItemData.decUri_Nebik
    End Sub

#End Region

End Class
