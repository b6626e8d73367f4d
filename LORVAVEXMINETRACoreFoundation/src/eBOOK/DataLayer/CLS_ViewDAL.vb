Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.DataLayer
Public Class CLS_ViewDAL

    Public Function GetSimpleHelpTable(BookId As Integer) As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT ID, VIEWKEY, DESCRIPTION FROM dbBOOKVIEWS WHERE CVE_BLOQ = @id ORDER BY VIEWKEY", [GLOBAL].CONFIG.SystemConnectionString,
                                          New SqlParameter("@id", BookId))
    End Function

End Class
End Namespace
