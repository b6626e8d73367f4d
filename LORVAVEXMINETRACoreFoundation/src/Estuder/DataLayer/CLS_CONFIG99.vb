Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects

Namespace Estuder.DataLayer
''' <summary>
''' Reads the general configuration row of dbCONFIG99.
''' </summary>
Public Class CLS_CONFIG99

    ''' <summary>
    ''' Nothing when no row is stored or the database can't be read, so the start goes on to its
    ''' own connection check.
    ''' </summary>
    Public Function GetConfig() As CLS_EstuderConfigurationInfo
        Try
            Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT CULTUREFORMAT, THEME, ESTUDERVERSION FROM dbCONFIG99", [GLOBAL].CONFIG.SystemConnectionString)
            If table.Rows.Count = 0 Then Return Nothing
            Dim row As DataRow = table.Rows(0)
            Return New CLS_EstuderConfigurationInfo With {.CultureFormat = row("CULTUREFORMAT").ToString(),
                                                          .Theme = row("THEME").ToString(),
                                                          .EstuderVersion = row("ESTUDERVERSION").ToString()}
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
End Namespace
