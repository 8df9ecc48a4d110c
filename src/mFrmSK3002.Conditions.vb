' Fills the query parameters of the shared form gFrm集計明細 from the print-range form gFrmプリント範囲,
' runs that form modally, and hands its results on to the work, main and store-total processing.
' sub集計明細_共通項目作成 sets fixed retrieval flags and an index hint. For each item turned on in
' gudt項目Data, it then either copies a From/To range from the text boxes or, for flag 10 or 11,
' calls a helper that copies the codes ticked on a selection sub-form. The two public entry points
' run the same two-pass sequence and differ only in where the date range comes from. Parameters
' are rebuilt before every ShowDialog, and the dates are set only after the rebuild.
Option Strict Off
Option Explicit On
Partial Public Class mFrmSK3002
	Inherits System.Windows.Forms.Form
	
	Private Sub sub集計明細_共通項目作成()
		
		With gFrm集計明細
			
			' Called before any assignment below, so every value set afterwards wins over whatever
			' subPara_new leaves in place.
			.subPara_new()
			
			.gintDataTableNo = 1 '0単品 1Head
			
			.gintBaraType = 0 '0全部 1バラ 2グル
			
			.gblnFrmDisp = True
			.gintTanaDate = 0
			
			' The form is later opened with ShowDialog, so it stays minimized while it runs.
			.WindowState = FormWindowState.Minimized
			
			
			.gPara基本(3).intGroup = 0
			.gPara基本(8).intGroup = 1
			
			.gPara取得(41).blnGetFlag = True
			
			' Items 1, 7–10 and 12 get intTotal41 = 1, while item 11 alone gets -1. Item 41 and
			' item 51 are only flagged for retrieval.
			.gPara取得(1).blnGetFlag = True
			.gPara取得(1).intTotal41 = 1
			.gPara取得(7).blnGetFlag = True
			.gPara取得(7).intTotal41 = 1
			.gPara取得(8).blnGetFlag = True
			.gPara取得(8).intTotal41 = 1
			.gPara取得(9).blnGetFlag = True
			.gPara取得(9).intTotal41 = 1
			.gPara取得(10).blnGetFlag = True
			.gPara取得(10).intTotal41 = 1
			.gPara取得(11).blnGetFlag = True
			.gPara取得(11).intTotal41 = -1
			.gPara取得(12).blnGetFlag = True
			.gPara取得(12).intTotal41 = 1
			
			.gPara取得(51).blnGetFlag = True
			
			.gPara明細(2).blnGetFlag = True
			.gPara明細(3).blnGetFlag = True
			.gPara明細(4).blnGetFlag = True
			.gPara明細(7).blnGetFlag = True
			.gPara明細(11).blnGetFlag = True
			
			' An Oracle-style optimizer hint naming index urtzm_idx_1 on table urtzm, stored in
			' hint slot 4.
			.gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
			
			' Store filter. Flag 0 applies no store filter from here. Flag 10 or 11 uses the
			' ticked-store list. Any other flag uses a range.
			If gudt項目Data(1).mintFlag <> 0 Then
				If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
					sub店舗_範囲_To_集計()
				Else
					' With gintIni処理店舗 = 99999 the typed range is used. Otherwise the filter is
					' pinned to that one store: for example, 123 gives From = To = 123.
					If gintIni処理店舗 = 99999 Then
						' CLng throws on empty or non-numeric text, so both boxes must hold
						' digits. A range of 0 up to at least 99999 counts as "all stores" and
						' turns the filter off.
						If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
							.gPara基本(3).blnWhereFlag = False
						Else
							.gPara基本(3).blnWhereFlag = True
							.gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
							.gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
						End If
					Else
						.gPara基本(3).blnWhereFlag = True
						.gPara基本(3).lngFrom = gintIni処理店舗
						.gPara基本(3).lngTo = gintIni処理店舗
					End If
				End If
			End If
			
			' The date filter is always on. The callers fill in its From/To after this method
			' returns.
			.gPara基本(1).blnWhereFlag = True
			
			If gudt項目Data(4).mintFlag = 1 Then
				' The empty Then branch means a full range (0 to at least 9999) adds no filter.
				' For example, From = 0 and To = 500 sets slot 4 to 0..500.
				If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
				Else
					.gPara基本(4).blnWhereFlag = True
					.gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
					.gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
				End If
			End If
			
			If gudt項目Data(5).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
				Else
					.gPara基本(5).blnWhereFlag = True
					.gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
					.gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
				End If
			End If
			
			If gudt項目Data(6).mintFlag <> 0 Then
				If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
					sub部門_範囲_To_集計()
				Else
					If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
					Else
						.gPara基本(6).blnWhereFlag = True
						.gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
						.gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
					End If
				End If
			End If

			If gudt項目Data(7).mintFlag <> 0 Then
				If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
					sub仕入先_範囲_To_集計()
				Else
					If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
					Else
						.gPara基本(7).blnWhereFlag = True
						.gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
						.gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
					End If
				End If
			End If

			If gudt項目Data(8).mintFlag <> 0 Then
				If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
					subメーカー_範囲_To_集計()
				Else
					If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
					Else
						.gPara基本(8).blnWhereFlag = True
						.gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
						.gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
					End If
				End If
			End If

			' Item numbers and parameter slots are not aligned from here on. Item 12 feeds slot 9,
			' 9 feeds 10, 11 feeds 11, 10 feeds 12, 13 feeds 19, 15 feeds 20, and 16–19 feed
			' 26–29.
			If gudt項目Data(12).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
				Else
					.gPara基本(9).blnWhereFlag = True
					.gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
					.gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
				End If
			End If
			
			If gudt項目Data(9).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999L Then
				Else
					.gPara基本(10).blnWhereFlag = True
					.gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
					.gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
				End If
			End If
			
			If gudt項目Data(11).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999L Then
				Else
					.gPara基本(11).blnWhereFlag = True
					.gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
					.gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
				End If
			End If
			
			If gudt項目Data(10).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999L Then
				Else
					.gPara基本(12).blnWhereFlag = True
					.gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
					.gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
				End If
			End If
			
			If gudt項目Data(13).mintFlag = 1 Then
				' Unlike the other ranges, only an exact To of 999999999 counts as the full range.
				' A larger To still sets the filter.
				If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
				Else
					.gPara基本(19).blnWhereFlag = True
					.gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
					.gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
				End If
			End If
			
			If gudt項目Data(15).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
				Else
					.gPara基本(20).blnWhereFlag = True
					.gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
					.gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
				End If
			End If
			
			If gudt項目Data(16).mintFlag = 1 Then
				' This is a string comparison, not numeric. An empty From together with a To that
				' sorts at or after fifteen 'z's counts as the full range.
				If gFrmプリント範囲.txt品番From.Text = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
				Else
					.gPara基本(26).blnWhereFlag = True
					' Part numbers go into the gstrHINBAN string fields rather than lngFrom/lngTo.
					.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
					.gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
				End If
			End If
			
			If gudt項目Data(17).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
				Else
					.gPara基本(27).blnWhereFlag = True
					.gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
					.gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
				End If
			End If
			
			If gudt項目Data(18).mintFlag = 1 Then
				If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
				Else
					.gPara基本(28).blnWhereFlag = True
					.gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
					.gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
				End If
			End If
			
			If gudt項目Data(19).mintFlag <> 0 Then
				If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
					sub季節_範囲_To_集計()
				Else
					If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
					Else
						.gPara基本(29).blnWhereFlag = True
						.gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
						.gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
					End If
				End If
			End If

		End With
		
	End Sub
	
	''' <summary>
	''' Turns on the store filter and copies the codes of ticked rows into mudtTENPO_SET, growing
	''' the array by one per hit. Example: with three rows and rows 0 and 2 ticked, the array
	''' becomes {code0, code2} and mintTENPO_Free_MAX becomes 2. With nothing ticked, the array is
	''' empty and the count is 0, yet blnWhereFlag and mblnTenpoFree are still True.
	''' </summary>
	Private Sub sub店舗_範囲_To_集計()
		
		Dim intMax As Integer
		Dim i As Integer
		Dim j As Integer
		
		intMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
		
		With gFrm集計明細
			
			' j is the last filled index, so j + 1 is always the count stored in
			' mintTENPO_Free_MAX.
			j = -1
			.gPara基本(3).blnWhereFlag = True
			' Starts from a new empty array so codes from an earlier call never carry over.
			.mudtTENPO_SET = New Integer() {}
			.mintTENPO_Free_MAX = 0
			.mblnTenpoFree = True
			
			For i = 0 To intMax - 1
				If CBool(gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL) Then
					j = j + 1
					.mintTENPO_Free_MAX = j + 1
					ReDim Preserve .mudtTENPO_SET(j)
					.mudtTENPO_SET(j) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd
				End If
			Next 
		End With
		
	End Sub
	
	''' <summary>
	''' Same collection pattern for departments: slot 6, mudtBUMON_SET, count in mintBUMON_Free_MAX.
	''' </summary>
	Private Sub sub部門_範囲_To_集計()
		
		Dim intMax As Integer
		Dim i As Integer
		Dim j As Integer
		
		intMax = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
		
		With gFrm集計明細
			
			j = -1
			.gPara基本(6).blnWhereFlag = True
			.mudtBUMON_SET = New Integer() {}
			.mintBUMON_Free_MAX = 0
			.mblnBumonFree = True
			
			For i = 0 To intMax - 1
				If CBool(gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).blnBSEL) Then
					j = j + 1
					.mintBUMON_Free_MAX = j + 1
					ReDim Preserve .mudtBUMON_SET(j)
					.mudtBUMON_SET(j) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).intCd
				End If
			Next 
		End With
		
	End Sub
	
	''' <summary>
	''' Same collection pattern for suppliers: slot 7, mudtSIIRE_SET, count in mintSIIRE_Free_MAX.
	''' </summary>
	Private Sub sub仕入先_範囲_To_集計()
		
		Dim intMax As Integer
		Dim i As Integer
		Dim j As Integer
		
		intMax = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
		
		With gFrm集計明細
			
			j = -1
			.gPara基本(7).blnWhereFlag = True
			.mudtSIIRE_SET = New Integer() {}
			.mintSIIRE_Free_MAX = 0
			.mblnSiireFree = True
			
			For i = 0 To intMax - 1
				If CBool(gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).blnSEL) Then
					j = j + 1
					.mintSIIRE_Free_MAX = j + 1
					ReDim Preserve .mudtSIIRE_SET(j)
					.mudtSIIRE_SET(j) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).intCd
				End If
			Next 
		End With
		
	End Sub
	
	''' <summary>
	''' Same collection pattern for makers: slot 8, mudtMAKER_SET, count in mintMAKER_Free_MAX.
	''' </summary>
	Private Sub subメーカー_範囲_To_集計()
		
		Dim intMax As Integer
		Dim i As Integer
		Dim j As Integer
		
		intMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
		
		With gFrm集計明細
			
			j = -1
			.gPara基本(8).blnWhereFlag = True
			.mudtMAKER_SET = New Integer() {}
			.mintMAKER_Free_MAX = 0
			.mblnMakerFree = True
			
			For i = 0 To intMax - 1
				If CBool(gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).blnSEL) Then
					j = j + 1
					.mintMAKER_Free_MAX = j + 1
					ReDim Preserve .mudtMAKER_SET(j)
					.mudtMAKER_SET(j) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).intCd
				End If
			Next 
		End With
		
	End Sub
	
	''' <summary>
	''' Same collection pattern for seasons: slot 29, mudtKISETU_SET, count in mintKISETU_Free_MAX.
	''' </summary>
	Private Sub sub季節_範囲_To_集計()
		
		Dim intMax As Integer
		Dim i As Integer
		Dim j As Integer
		
		intMax = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
		
		With gFrm集計明細
			
			j = -1
			.gPara基本(29).blnWhereFlag = True
			.mudtKISETU_SET = New Integer() {}
			.mintKISETU_Free_MAX = 0
			.mblnKisetuFree = True
			
			For i = 0 To intMax - 1
				If CBool(gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).blnSEL) Then
					j = j + 1
					.mintKISETU_Free_MAX = j + 1
					ReDim Preserve .mudtKISETU_SET(j)
					.mudtKISETU_SET(j) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).intCd
				End If
			Next 
		End With
		
	End Sub

	''' <summary>
	''' Monthly fetch in two passes, with the progress value stepping 6, 7, 8, 9 along the way. The
	''' first pass's result goes to the work processing. The second pass is counted into mdecRec_Cnt
	''' and then goes to the main and store-total processing.
	''' </summary>
	Public Sub sub月次ﾃﾞｰﾀ取得()
		
		With gFrmプリント範囲
			
			Call sub集計明細_共通項目作成()
			
			.CntFP.mcntFPintPbar(1) = 6
			Call .CntFP.cntsubFP_Disp(6) '0714
			
			With gFrm集計明細
				' The month's start and end come from gobj日付管理. They are set after the rebuild so
				' the rebuild cannot overwrite them.
				.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
				.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
				.ShowDialog()
			End With
			
			' The first pass's output goes only to the work step and is not added to mdecRec_Cnt.
			Call subdtbData_To_dtbWork_Syori(2)
			
			.CntFP.mcntFPintPbar(1) = 7
			Call .CntFP.cntsubFP_Disp(6) '0714
			
			' Parameters are rebuilt before the second dialog. In this file the second pass gets
			' the same settings and dates as the first.
			Call sub集計明細_共通項目作成()
			
			.CntFP.mcntFPintPbar(1) = 8
			Call .CntFP.cntsubFP_Disp(6) '0714
			
			With gFrm集計明細
				.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
				.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
				.ShowDialog()
				' The second pass's output row count is added to the running total before its data
				' moves on.
				mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count()
			End With
			Call subdtbData_To_dtbMain_Syori(2)
			
			' The store-total step runs after the main step on the same second-pass result.
			Call subdtbData_To_dtbTenpoTotal_Syori(2)

			.CntFP.mcntFPintPbar(1) = 9
			Call .CntFP.cntsubFP_Disp(6) '0714
			
		End With
	End Sub
	
	''' <summary>
	''' Same two-pass sequence as the monthly fetch, but the date range comes from the typed date
	''' boxes.
	''' </summary>
	Public Sub sub期間ﾃﾞｰﾀ取得()
		
		With gFrmプリント範囲
			
			Call sub集計明細_共通項目作成()
			
			.CntFP.mcntFPintPbar(1) = 6
			Call .CntFP.cntsubFP_Disp(6) '0714
			
			With gFrm集計明細
				' Slashes are stripped and the rest is converted with CLng, so any other non-digit
				' character in the box makes the conversion throw.
				.gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
				.gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))
				.ShowDialog()
			End With
			
			Call subdtbData_To_dtbWork_Syori(2)
			
			.CntFP.mcntFPintPbar(1) = 7
			Call .CntFP.cntsubFP_Disp(6) '0714
			
			Call sub集計明細_共通項目作成()
			
			.CntFP.mcntFPintPbar(1) = 8
			Call .CntFP.cntsubFP_Disp(6) '0714
			
			With gFrm集計明細
				.gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
				.gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))
				.ShowDialog()
				mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count()
			End With
			Call subdtbData_To_dtbMain_Syori(2)
			
			Call subdtbData_To_dtbTenpoTotal_Syori(2)
			
			.CntFP.mcntFPintPbar(1) = 9
			Call .CntFP.cntsubFP_Disp(6) '0714
			
		End With
		
	End Sub
	
End Class
