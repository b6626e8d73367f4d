Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace Common.DataLayer.Authorization
''' <summary>
''' The menu options (dbMENU) and the product (PROGRAMCODE) each one belongs to.
''' </summary>
Public Class CLS_MenuDAL

    ''' <summary>
    ''' Column ProgramCode: the products that own a menu option, only the one given unless it is
    ''' empty.
    ''' </summary>
    Public Function GetProgramCodes(ProgramCode As String) As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT DISTINCT PROGRAMCODE AS ProgramCode FROM dbMENU WHERE PROGRAMCODE <> '' AND (@code = '' OR PROGRAMCODE = @code)",
                                          [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@code", If(ProgramCode, String.Empty)))
    End Function

End Class
End Namespace
