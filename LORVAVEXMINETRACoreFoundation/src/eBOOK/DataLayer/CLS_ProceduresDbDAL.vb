Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer
Public Class CLS_ProceduresDbDAL

    Public Function GetEntityObjects(Id As Integer) As CLS_ProceduresDbInfo
        Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT ID, NAME, DESCRIPTION FROM dbPROCEDURES WHERE ID = @id",
                                                            [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@id", Id))
        If table.Rows.Count = 0 Then Return Nothing
        Dim row As DataRow = table.Rows(0)
        Return New CLS_ProceduresDbInfo With {.Id = CInt(row("ID")), .Name = row("NAME").ToString(), .Description = row("DESCRIPTION").ToString()}
    End Function

End Class
End Namespace
