' Stand-in for the shared aggregation form (Frm集計明細): run minimized by ShowDialog, it sums the
' sales lines of the SQLite table URIAGE that meet its conditions by store and maker into
' gudtOutTable_1, with each pair's stock at selling price from ZAIKO, then closes itself. Written
' for this project from its callers.
Imports Mono.Data.Sqlite

Namespace Frm集計明細

    Public Structure udtPara基本
        Public intGroup As Integer
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
    End Structure

    Public Structure udtPara取得
        Public blnGetFlag As Boolean
        Public intTotal41 As Integer
    End Structure

    Public Structure udtPara明細
        Public blnGetFlag As Boolean
    End Structure

    Public Structure udtParaヒント
        Public strHinto As String
    End Structure

    Public Class mFrm集計明細
        Inherits Form

        ''' <summary>Sales-line column of each condition index; 26 (品番) compares gstrHINBAN*.</summary>
        Private Shared ReadOnly mstrColumn As New Dictionary(Of Integer, String) From {
            {1, "HIDUKE"}, {3, "TENPO"}, {4, "DAIBUN"}, {5, "BUNRUI"}, {6, "BUMON"}, {7, "SIIRE"}, {8, "MAKER"},
            {9, "CLASS"}, {10, "SYOHIN"}, {11, "TANTO"}, {12, "TOKUI"}, {19, "ITAKU"}, {20, "REGI"},
            {26, "HINBAN"}, {27, "COLOR"}, {28, "SIZE"}, {29, "KISETU"}}

        Public gcnnMate As SqliteConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gPara基本() As udtPara基本
        Public gPara取得() As udtPara取得
        Public gPara明細() As udtPara明細
        Public gParaヒント() As udtParaヒント
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String

        Public mudtTENPO_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        Public gudtOutTable_1 As New DataTable

        Public Sub New()
            ShowInTaskbar = False
            subPara_new()
        End Sub

        ''' <summary>Clears every condition and free list.</summary>
        Public Sub subPara_new()
            gPara基本 = New udtPara基本(60) {}
            gPara取得 = New udtPara取得(60) {}
            gPara明細 = New udtPara明細(60) {}
            gParaヒント = New udtParaヒント(60) {}
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            mudtTENPO_SET = New Integer() {} : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
            mudtBUMON_SET = New Integer() {} : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
            mudtSIIRE_SET = New Integer() {} : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
            mudtMAKER_SET = New Integer() {} : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
            mudtKISETU_SET = New Integer() {} : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
        End Sub

        ''' <summary>Each time the form is shown, it runs the query and closes.</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            ' Form.OnVisibleChanged itself only raises VisibleChanged. This stub goes further:
            ' BeginInvoke defers the query and Close until the show has finished, and the Close
            ' then ends the caller's ShowDialog without any user input.
            If Visible Then BeginInvoke(New MethodInvoker(Sub()
                                                              subQuery()
                                                              Close()
                                                          End Sub))
        End Sub

        ''' <summary>Sums the sales lines that meet the conditions by store and maker.</summary>
        Public Sub subQuery()
            Using cmd As New SqliteCommand("", gcnnMate)
                Dim strWhere As String = ""
                For Each kv In mstrColumn
                    Dim intList() As Integer = fncFreeList(kv.Key)
                    If Not gPara基本(kv.Key).blnWhereFlag AndAlso intList Is Nothing Then Continue For
                    If kv.Key = 26 Then
                        strWhere &= " AND U.HINBAN BETWEEN @F26 AND @T26"
                        cmd.Parameters.AddWithValue("@F26", gstrHINBANFrom)
                        cmd.Parameters.AddWithValue("@T26", gstrHINBANTo)
                    ElseIf intList IsNot Nothing Then
                        Dim strIn As New List(Of String) From {"NULL"}
                        For i As Integer = 0 To intList.Length - 1
                            strIn.Add("@L" & kv.Key & "_" & i)
                            cmd.Parameters.AddWithValue("@L" & kv.Key & "_" & i, intList(i))
                        Next
                        strWhere &= " AND U." & kv.Value & " IN (" & String.Join(",", strIn) & ")"
                    Else
                        strWhere &= " AND U." & kv.Value & " BETWEEN @F" & kv.Key & " AND @T" & kv.Key
                        cmd.Parameters.AddWithValue("@F" & kv.Key, gPara基本(kv.Key).lngFrom)
                        cmd.Parameters.AddWithValue("@T" & kv.Key, gPara基本(kv.Key).lngTo)
                    End If
                Next
                ' The stock of a store and maker is its latest stock row on or before the last day.
                cmd.CommandText = "SELECT U.TENPO, U.MAKER, SUM(U.URI_KIN), SUM(U.ARARI), SUM(U.GENKA), SUM(U.NEBIKI), " & _
                    "(SELECT IFNULL(SUM(Z.ZAIKO_UKEI), 0) FROM ZAIKO Z WHERE Z.TENPO = U.TENPO AND Z.MAKER = U.MAKER AND Z.HIDUKE = " & _
                    "(SELECT MAX(Y.HIDUKE) FROM ZAIKO Y WHERE Y.TENPO = U.TENPO AND Y.MAKER = U.MAKER AND Y.HIDUKE <= @LAST)) " & _
                    "FROM URIAGE U WHERE 1 = 1" & strWhere & " GROUP BY U.TENPO, U.MAKER ORDER BY U.TENPO, U.MAKER"
                cmd.Parameters.AddWithValue("@LAST", gPara基本(1).lngTo)

                gudtOutTable_1 = New DataTable("OUT")
                gudtOutTable_1.Columns.Add("GTENPO", GetType(Integer))
                gudtOutTable_1.Columns.Add("GMAKER", GetType(Integer))
                For Each strName As String In {"URIALL_URKEI", "URIALL_SORI", "URIALL_DKEI", "URIALL_UNEBIK", "TOT1_UKEI"}
                    gudtOutTable_1.Columns.Add(strName, GetType(Decimal))
                Next
                Using rdr = cmd.ExecuteReader()
                    While rdr.Read()
                        gudtOutTable_1.Rows.Add(CInt(rdr(0)), CInt(rdr(1)), CDec(rdr(2)), CDec(rdr(3)), CDec(rdr(4)), CDec(rdr(5)), CDec(rdr(6)))
                    End While
                End Using
            End Using
        End Sub

        ''' <summary>The free list of a condition when it is on, else Nothing.</summary>
        Private Function fncFreeList(ByVal intIndex As Integer) As Integer()
            Select Case intIndex
                Case 3 : If mblnTenpoFree Then Return mudtTENPO_SET
                Case 6 : If mblnBumonFree Then Return mudtBUMON_SET
                Case 7 : If mblnSiireFree Then Return mudtSIIRE_SET
                Case 8 : If mblnMakerFree Then Return mudtMAKER_SET
                Case 29 : If mblnKisetuFree Then Return mudtKISETU_SET
            End Select
            Return Nothing
        End Function

    End Class

End Namespace
