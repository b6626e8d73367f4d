Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects

Namespace Estuder.BusinessLayer
''' <summary>
''' Reads and saves the client configuration (dbCLIENTCONFIG, one row).
''' </summary>
Public Class CLS_ClientConfiguration

    ''' <summary>
    ''' Never Nothing: with no row stored, ClientName is empty.
    ''' </summary>
    Public Function GetConfig() As CLS_ClientConfigurationInfo
        ' Any failure is rethrown with the prefix "GetConfig: ", unlike CLS_CONFIG99.GetConfig,
        ' which returns Nothing instead.
        Try
            Dim info As New CLS_ClientConfigurationInfo
            Dim value As Object = SqlHelper.ExecuteScalar("SELECT CLIENTNAME FROM dbCLIENTCONFIG", [GLOBAL].CONFIG.SystemConnectionString)
            ' No row gives Nothing and a NULL CLIENTNAME gives DBNull; both leave ClientName at
            ' "". With several rows, the first row's value is used.
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then info.ClientName = value.ToString()
            Return info
        Catch ex As Exception
            Throw New Exception(String.Format("GetConfig: {0}", ex.Message))
        End Try
    End Function

    Public Sub Save(Info As CLS_ClientConfigurationInfo)
        Try
            Dim cs As String = [GLOBAL].CONFIG.SystemConnectionString
            ' Count first, then insert or update, on two separate connections.
            If CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbCLIENTCONFIG", cs)) = 0 Then
                SqlHelper.ExecuteNonQuery("INSERT INTO dbCLIENTCONFIG (CLIENTNAME) VALUES (@name)", cs, New SqlParameter("@name", Info.ClientName))
            Else
                ' The UPDATE has no WHERE, so every row in dbCLIENTCONFIG gets the new name.
                SqlHelper.ExecuteNonQuery("UPDATE dbCLIENTCONFIG SET CLIENTNAME = @name", cs, New SqlParameter("@name", Info.ClientName))
            End If
        Catch ex As Exception
            ' The message prefix "Save: " names only the method, not the class.
            Throw New Exception(String.Format("Save: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
