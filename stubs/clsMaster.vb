' Stand-ins for the shared master classes (store, maker, name and system masters, and the others
' that the program only hands the connection to), reading the SQLite tables of src/DB/schema.sql.
' Written for this project from their callers.
Imports Mono.Data.Sqlite

Namespace clsMaster

    Public Class mclsMaster
        Public mcnnMate As SqliteConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Protected Function fncCommand(ByVal strSQL As String, ByVal ParamArray objValues() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(strSQL, mcnnMate)
            For i As Integer = 0 To objValues.Length - 1
                cmd.Parameters.AddWithValue("@P" & i, objValues(i))
            Next
            Return cmd
        End Function
    End Class

    Public Class mclsDbnri : Inherits mclsMaster : End Class
    Public Class mclsBunri : Inherits mclsMaster : End Class
    Public Class mclsBumon : Inherits mclsMaster : End Class
    Public Class mclsTanto : Inherits mclsMaster : End Class
    Public Class mclsSiire : Inherits mclsMaster : End Class
    Public Class mclsSyohn : Inherits mclsMaster : End Class
    Public Class mclsKmf : Inherits mclsMaster : End Class
    Public Class mclsClass : Inherits mclsMaster : End Class
    Public Class mclsRegmf : Inherits mclsMaster : End Class

    ''' <summary>Store master: code, name and division.</summary>
    Public Class mclsTenpo
        Inherits mclsMaster

        Public Function fnc事業部ｺｰﾄﾞ_get(ByVal intTenpo As Integer) As Integer
            Using cmd = fncCommand("SELECT JIGYOBU FROM TENPO_MST WHERE CD = @P0", intTenpo)
                Dim objValue As Object = cmd.ExecuteScalar()
                Return If(objValue Is Nothing OrElse IsDBNull(objValue), 0, CInt(objValue))
            End Using
        End Function

        Public Function fnc店舗名称_get(ByVal intTenpo As Integer) As String
            Using cmd = fncCommand("SELECT NM FROM TENPO_MST WHERE CD = @P0", intTenpo)
                Dim objValue As Object = cmd.ExecuteScalar()
                Return If(objValue Is Nothing OrElse IsDBNull(objValue), "", CStr(objValue))
            End Using
        End Function
    End Class

    Public Structure udtMAKER
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrNM As String
    End Structure

    ''' <summary>Maker (brand) master.</summary>
    Public Class mclsMaker
        Inherits mclsMaster

        Public mudtMAKER(0) As udtMAKER
        Public mintKaisya As Integer

        Public Sub subメーカ_Clear_All()
            mudtMAKER = New udtMAKER(0) {}
            mudtMAKER(0).mstrNM = ""
        End Sub

        ''' <summary>Reads the name of mudtMAKER(0); False when the maker is not there.</summary>
        Public Function fncメーカ_get() As Boolean
            Using cmd = fncCommand("SELECT NM FROM MAKER_MST WHERE KAISYA = @P0 AND CD = @P1", mudtMAKER(0).mintKAISYA, mudtMAKER(0).mintCD)
                Dim objValue As Object = cmd.ExecuteScalar()
                If objValue Is Nothing Then Return False
                mudtMAKER(0).mstrNM = CStr(objValue)
                Return True
            End Using
        End Function

        ''' <summary>
        ''' Adds to dtbMain a zero row for each brand that a chosen store sells, at each ticked level:
        ''' the store, its division (store 99999) and all stores (group 999, store 99999).
        ''' strTenpo and strMaker are conditions on the store master A and the maker master B.
        ''' </summary>
        Public Sub FncMAKER_DT_Get_Print_Sub(ByVal dtbMain As DataTable, ByVal blnTenpo As Boolean, ByVal blnAllTenpo As Boolean, _
                                             ByVal blnGrup As Boolean, ByVal strTenpo As String, ByVal strMaker As String)
            Dim strSQL As String = "SELECT DISTINCT A.CD, A.JIGYOBU, B.CD, B.NM FROM TENPO_MST A, MAKER_MST B, URIAGE U " & _
                "WHERE U.TENPO = A.CD AND U.MAKER = B.CD AND B.KAISYA = @P0" & strTenpo & strMaker
            Using cmd = fncCommand(strSQL, mintKaisya), rdr = cmd.ExecuteReader()
                While rdr.Read()
                    Dim intTenpo As Integer = CInt(rdr(0))
                    Dim intGrup As Integer = If(IsDBNull(rdr(1)), 0, CInt(rdr(1)))
                    If blnTenpo Then subRow_Add(dtbMain, intGrup, intTenpo, CInt(rdr(2)), CStr(rdr(3)))
                    If blnGrup Then subRow_Add(dtbMain, intGrup, 99999, CInt(rdr(2)), CStr(rdr(3)))
                    If blnAllTenpo Then subRow_Add(dtbMain, 999, 99999, CInt(rdr(2)), CStr(rdr(3)))
                End While
            End Using
        End Sub

        Private Sub subRow_Add(ByVal dtbMain As DataTable, ByVal intGrup As Integer, ByVal intTenpo As Integer, ByVal intMaker As Integer, ByVal strName As String)
            If dtbMain.Rows.Find(New Object() {intGrup, intTenpo, intMaker}) IsNot Nothing Then Return
            Dim drNew As DataRow = dtbMain.NewRow()
            For Each col As DataColumn In dtbMain.Columns
                If col.DataType Is GetType(Decimal) Then drNew(col) = 0D
            Next
            drNew("GRUP") = intGrup
            drNew("TENPO") = intTenpo
            drNew("MAKER") = intMaker
            drNew("NAME") = strName
            drNew("RANK") = 0
            dtbMain.Rows.Add(drNew)
        End Sub
    End Class

    ''' <summary>Name master: MAIN 30 holds the division names.</summary>
    Public Class mclsSname
        Inherits mclsMaster

        Public mintKaisya As Integer

        Public Function fncSQL_DataTable_Index_Get(ByVal dtbSname As DataTable) As Boolean
            Using cmd = fncCommand("SELECT MAIN, SUB, NM FROM SNAME_MST WHERE KAISYA = @P0", mintKaisya), rdr = cmd.ExecuteReader()
                While rdr.Read()
                    dtbSname.Rows.Add(CInt(rdr(0)), CLng(rdr(1)), CStr(rdr(2)))
                End While
            End Using
            Return True
        End Function
    End Class

    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    ''' <summary>System master: first month of the fiscal year and closing day of each company.</summary>
    Public Class mclsSystm
        Inherits mclsMaster

        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM = New udtSYSTM(0) {}
        End Sub

        Public Function fncシステム_get() As Boolean
            Using cmd = fncCommand("SELECT HAJIME, SIME FROM SYSTEM_MST WHERE KAISYA = @P0", mudtSYSTM(0).mintKAISYA), rdr = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSYSTM(0).mintHAJIME = CInt(rdr(0))
                mudtSYSTM(0).mintSIME = CInt(rdr(1))
                Return True
            End Using
        End Function
    End Class

End Namespace
