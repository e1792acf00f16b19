Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace pRoMiseCashInCashOutClass
    ''' <summary>
    ''' Runs the reads and writes on the ProductDept table, all through NewCommand on a connection
    ''' the caller opens and keeps.
    ''' </summary>
    Public Class ClsCashInOut
        Public Shared Function ListCashDept(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal CashDeptID As Integer, ByVal CashType As Integer) As DataTable
            Dim dt As New DataTable
            ' The value -1 for CashDeptID and 0 for CashType each turn off their filter. For
            ' example, (-1, 0) lists every row, and (-1, -1) lists only rows whose CashMovement is
            ' -1, sorted by ProductDeptOrdering.
            Dim objAdapter As New MySqlDataAdapter(NewCommand(objCnn, "SELECT * FROM ProductDept WHERE (@p0 = -1 OR ProductDeptID = @p0) AND (@p1 = 0 OR CashMovement = @p1) ORDER BY ProductDeptOrdering", CashDeptID, CashType))
            objAdapter.Fill(dt)
            Return dt
        End Function

        Public Shared Sub InsertCashDept(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal CashTypeValue As Integer, ByVal CashType As Integer, ByVal Code As String, ByVal Name As String, ByVal Ordering As Integer)
            ' ProductDeptID is not in the column list, so the database supplies it.
            NewCommand(objCnn, "INSERT INTO ProductDept (CashMovement, ProductDeptCode, ProductDeptName, ProductDeptOrdering) VALUES (@p0, @p1, @p2, @p3)", CashType, Code, Name, Ordering).ExecuteNonQuery()
        End Sub

        Public Shared Sub UpdateCash(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal CashDeptID As Integer, ByVal CashType As Integer, ByVal Code As String, ByVal Name As String, ByVal Ordering As Integer)
            ' CashDeptID comes first so that it binds to @p0, the key in the WHERE clause.
            NewCommand(objCnn, "UPDATE ProductDept SET CashMovement = @p1, ProductDeptCode = @p2, ProductDeptName = @p3, ProductDeptOrdering = @p4 WHERE ProductDeptID = @p0", CashDeptID, CashType, Code, Name, Ordering).ExecuteNonQuery()
        End Sub

        Public Shared Sub DeleteCash(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal CashDeptID As Integer)
            NewCommand(objCnn, "DELETE FROM ProductDept WHERE ProductDeptID = @p0", CashDeptID).ExecuteNonQuery()
        End Sub

        Private Shared Function NewCommand(ByVal objCnn As MySqlConnection, ByVal strSQL As String, ByVal ParamArray Values() As Object) As MySqlCommand
            Dim objCmd As New MySqlCommand(strSQL, objCnn)
            For i As Integer = 0 To Values.Length - 1
                objCmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Return objCmd
        End Function
    End Class
End Namespace
