Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.DataLayer
''' <summary>
''' The books of the registry (dbCONF_BLOQ) by the module (product) that made them.
''' </summary>
Public Class CLS_Conf_Bloq

    ''' <summary>
    ''' Column ProgramCode: the modules that have books, only the one given unless it is empty.
    ''' </summary>
    Public Function GetModuleName(ModuleName As String) As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT DISTINCT MODULENAME AS ProgramCode FROM dbCONF_BLOQ WHERE MODULENAME <> '' AND (@module = '' OR MODULENAME = @module)",
                                          [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@module", If(ModuleName, String.Empty)))
    End Function

    ''' <summary>
    ''' MODULENAME and FECHA_CREACION of each book made by a module, oldest first.
    ''' </summary>
    Public Function GetModulesName() As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT MODULENAME, FECHA_CREACION FROM dbCONF_BLOQ WHERE MODULENAME <> '' AND FECHA_CREACION IS NOT NULL ORDER BY FECHA_CREACION",
                                          [GLOBAL].CONFIG.SystemConnectionString)
    End Function

End Class
End Namespace
