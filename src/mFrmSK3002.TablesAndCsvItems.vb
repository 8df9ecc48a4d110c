Option Strict Off
Option Explicit On

Partial Public Class mFrmSK3002
    Inherits System.Windows.Forms.Form

    Private mblnShown As Boolean

    ''' <summary>
    ''' Under Mono a disabled form ignores Close; this host form is disabled by design, so it is
    ''' enabled when Load asks it to close (later, the print-range screen enables it).
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = &H10 And Not mblnShown Then Enabled = True    'WM_CLOSE
        MyBase.WndProc(m)
    End Sub

    ''' <summary>Mono raises Shown even when Load has closed the form; then nothing is shown.</summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        If IsDisposed Then Return
        mblnShown = True
        MyBase.OnShown(e)
    End Sub

    ''' <summary>
    ''' Markdown work table, keyed by group, store and maker.
    ''' </summary>
    Private Sub subWorkDataTable_Set()
        gdtbWork = New DataTable("WORK")
        subKeyColumns_Add(gdtbWork, "GRUP", "TENPO", "MAKER")
        subAmountColumns_Add(gdtbWork, "Z_URI_NEBIK", "URI_NEBIK")
    End Sub

    ''' <summary>
    ''' Ranking table, keyed by group, store and maker, with the brand name, its rank and the
    ''' eleven amounts.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        gdtbMain = New DataTable("MAIN")
        subKeyColumns_Add(gdtbMain, "GRUP", "TENPO", "MAKER")
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns.Add("RANK", GetType(Integer)).DefaultValue = 0
        subAmountColumns_Add(gdtbMain, "Z_URI_KIN", "Z_P_KIN", "Z_S_KIN", "Z_ARA_KIN", "URI_KIN", "P_KIN", "S_KIN", _
                             "ARA_KIN", "URI_DKEI", "ZAIKO_UKEI", "URI_NEBIK")
    End Sub

    ''' <summary>
    ''' Store totals that the share ratios divide by, keyed by group and store.
    ''' </summary>
    Private Sub subTenpoTotalDataTable_Set()
        gdtbTenpoTotal = New DataTable("TENPOTOTAL")
        subKeyColumns_Add(gdtbTenpoTotal, "GRUP", "TENPO")
        subAmountColumns_Add(gdtbTenpoTotal, "Z_P_KIN", "Z_S_KIN", "P_KIN", "S_KIN", "URI_KIN")
    End Sub

    Private Sub subKeyColumns_Add(ByVal dtb As DataTable, ByVal ParamArray strNames() As String)
        Dim pKey(strNames.Length - 1) As DataColumn
        For i As Integer = 0 To strNames.Length - 1
            pKey(i) = dtb.Columns.Add(strNames(i), GetType(Integer))
        Next
        dtb.PrimaryKey = pKey
    End Sub

    Private Sub subAmountColumns_Add(ByVal dtb As DataTable, ByVal ParamArray strNames() As String)
        For Each strName As String In strNames
            dtb.Columns.Add(strName, GetType(Decimal)).DefaultValue = 0D
        Next
    End Sub

    ''' <summary>
    ''' 集計　売上データテーブル(gudtOutTable)　から　メインテーブル(gdtbMain)へ転送
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal Type As Integer)
        With gFrm集計明細
            For intIDX As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                Call subRowData_Syori(Type, .gudtOutTable_1.Rows(intIDX))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes one line per ranking row in the twenty columns of fncCSV_Write_Title, with the
    ''' amounts and ratios that the report prints for the same row.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim lngDays As Long = fnc期間日数()
        For Each drMain As DataRow In gdtbMain.Rows
            Dim intGrup As Integer = CInt(drMain("GRUP"))
            Dim intTenpo As Integer = CInt(drMain("TENPO"))
            Dim strCd As String
            Dim strNm As String
            If intGrup <> 0 And intGrup <> 999 And intTenpo = 99999 Then
                strCd = CStr(intGrup)
                Dim drName As DataRow = gdtbSname.Rows.Find(New Object() {30, intGrup})
                If drName Is Nothing Then
                    strNm = If(gobjCommDB.FncGET_MSG(87, 87), gobjCommDB.mstrMsg_1, "")
                Else
                    strNm = CStr(drName("NM"))
                End If
            ElseIf intGrup = 999 And intTenpo = 99999 Then
                strCd = ""
                strNm = "店舗合計"
            Else
                strCd = CStr(intTenpo)
                strNm = gFnc店舗名称取得(intTenpo)
            End If
            Dim strMaker As String
            If CInt(drMain("MAKER")) = 999999999 Then
                strMaker = CStr(drMain("NAME"))
            Else
                strMaker = gFncﾒｰｶｰ名称取得(CInt(drMain("MAKER")))
            End If
            Dim drTotal As DataRow = gdtbTenpoTotal.Rows.Find(New Object() {intGrup, intTenpo})
            Dim decUri As Decimal = CDec(drMain("URI_KIN"))
            Dim decZaiko As Decimal = CDec(drMain("ZAIKO_UKEI"))
            Dim decDays As Decimal = 0
            If decZaiko <> 0 And decUri + CDec(drMain("URI_NEBIK")) <> 0 Then
                decDays = decZaiko / (decUri + CDec(drMain("URI_NEBIK"))) * lngDays
            End If
            Dim strValue() As String = { _
                strCd, strNm, If(CInt(drMain("RANK")) = 9999, "", CStr(drMain("RANK"))), strMaker, _
                CStr(drMain("Z_URI_KIN")), CStr(drMain("Z_P_KIN")), fnc構成比(drMain, drTotal, "Z_P_KIN"), _
                CStr(drMain("Z_S_KIN")), fnc構成比(drMain, drTotal, "Z_S_KIN"), CStr(drMain("Z_ARA_KIN")), _
                fnc比率(decUri, CDec(drMain("Z_URI_KIN"))), _
                CStr(drMain("P_KIN")), fnc構成比(drMain, drTotal, "P_KIN"), _
                CStr(drMain("S_KIN")), fnc構成比(drMain, drTotal, "S_KIN"), _
                CStr(decUri), CStr(drMain("ARA_KIN")), fnc構成比(drMain, drTotal, "URI_KIN"), _
                fnc比率(decUri - CDec(drMain("URI_DKEI")), decUri), Format(decDays, "0.00")}
            For i As Integer = 0 To strValue.Length - 1
                If strValue(i).IndexOfAny(New Char() {","c, """"c}) >= 0 Then
                    strValue(i) = """" & strValue(i).Replace("""", """""") & """"
                End If
            Next
            If Not gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, String.Join(",", strValue)) Then
                If gobjCommDB.FncGET_MSG(20, 20) Then MsgBox(gobjCommDB.mstrMsg_1)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>Share of a row's amount in its store total, as the report computes it.</summary>
    Private Function fnc構成比(ByVal drMain As DataRow, ByVal drTotal As DataRow, ByVal strColumn As String) As String
        If drTotal Is Nothing Then Return Format(0, "0.00")
        Return fnc比率(CDec(drMain(strColumn)), CDec(drTotal(strColumn)))
    End Function

    ''' <summary>a / b × 100, or 0 when either is 0.</summary>
    Private Function fnc比率(ByVal decA As Decimal, ByVal decB As Decimal) As String
        If decA = 0 Or decB = 0 Then Return Format(0, "0.00")
        Return Format(decA / decB * 100, "0.00")
    End Function

    ''' <summary>Days in this year's period of the chosen mode, counted as the report counts them.</summary>
    Private Function fnc期間日数() As Long
        Dim intFrom As Integer
        Dim intTo As Integer
        With gobj日付管理
            Select Case gintRbnFlag2
                Case 1
                    Return 1
                Case 2
                    intFrom = .mintStart週日付 : intTo = .mintEnd週日付
                Case 3
                    intFrom = .mintStart月日付 : intTo = .mintEnd月日付
                Case 4
                    intFrom = .mintStart４半日付 : intTo = .mintEnd４半日付
                Case 5
                    intFrom = .mintStart年日付 : intTo = .mintEnd年日付
                Case Else
                    Return DateDiff(DateInterval.Day, CDate(gFrmプリント範囲.txt日付From.Text), CDate(gFrmプリント範囲.txt日付To.Text)) + 1
            End Select
        End With
        Return DateDiff(DateInterval.Day, CDate(Format(intFrom, "0000/00/00")), CDate(Format(intTo, "0000/00/00"))) + 1
    End Function

End Class
