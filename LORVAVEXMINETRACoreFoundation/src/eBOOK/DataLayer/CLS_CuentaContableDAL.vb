Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.DataLayer
Public Class CLS_CuentaContableDAL

    ''' <summary>
    ''' The id of the report of that name, stored with its four books when missing.
    ''' </summary>
    Public Function GetOrCreateReport(ReportName As String, BookCuenta As String, BookDepto As String, BookSaldo As String, BookPoliza As String) As Integer
        Dim cs As String = [GLOBAL].CONFIG.SystemConnectionString
        Dim id As Object = SqlHelper.ExecuteScalar("SELECT ID FROM dbREPORTS WHERE NAME = @name", cs, New SqlParameter("@name", ReportName))
        If id Is Nothing OrElse IsDBNull(id) Then
            id = SqlHelper.ExecuteScalar("INSERT INTO dbREPORTS (NAME, BOOKCUENTA, BOOKDEPTO, BOOKSALDO, BOOKPOLIZA) VALUES (@name, @cuenta, @depto, @saldo, @poliza); SELECT SCOPE_IDENTITY();", cs,
                                         New SqlParameter("@name", ReportName), New SqlParameter("@cuenta", BookCuenta), New SqlParameter("@depto", BookDepto),
                                         New SqlParameter("@saldo", BookSaldo), New SqlParameter("@poliza", BookPoliza))
        End If
        Return CInt(id)
    End Function

End Class
End Namespace
