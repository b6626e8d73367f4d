Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer
Public Class CLS_AccountingSystemDAL

    Public Function GetEntityObjects(Clave As String) As CLS_AccountingSystemInfo
        Return GetEntityObjects("CLAVE", Clave)
    End Function

    Public Function GetEntityObjects(Id As Integer) As CLS_AccountingSystemInfo
        Return GetEntityObjects("ID", Id)
    End Function

    Private Function GetEntityObjects(Column As String, Value As Object) As CLS_AccountingSystemInfo
        Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT ID, CLAVE, NOMBRE, BOOKRELACIONCUENTADEPTO FROM dbACCOUNTINGSYSTEM WHERE " & Column & " = @value",
                                                            [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@value", Value))
        If table.Rows.Count = 0 Then Return Nothing
        Dim row As DataRow = table.Rows(0)
        Return New CLS_AccountingSystemInfo With {.Id = CInt(row("ID")), .Clave = row("CLAVE").ToString(), .Nombre = row("NOMBRE").ToString(),
                                                  .BookRelacionCuentaDepto = If(IsDBNull(row("BOOKRELACIONCUENTADEPTO")), 0, CInt(row("BOOKRELACIONCUENTADEPTO")))}
    End Function

End Class
End Namespace
