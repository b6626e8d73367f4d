Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Chk_Net.BusinessLayer
''' <summary>
''' The satellite products known to this installation; forwards to CLS_SatelliteDAL.
''' </summary>
Public Class CLS_SatelliteBAL

    ''' <summary>
    ''' Each BAL object owns one DAL. The DAL reads the connection string from [GLOBAL].CONFIG on
    ''' every call, so creating the BAL before CONFIG is set is harmless as long as it is set before
    ''' the first call.
    ''' </summary>
    Dim SatelliteDAL As New CHK_NET.DataLayer.CLS_SatelliteDAL()

    ''' <summary>
    ''' Every method here forwards unchanged and wraps any failure as "&lt;method name&gt;:
    ''' &lt;original message&gt;". The original exception is not attached as an inner exception.
    ''' </summary>
    Public Function GetAllSatellites() As List(Of CLS_SatelliteInfo)
        Try
            Return SatelliteDAL.GetAllSatellites()
        Catch ex As Exception
            Throw New Exception(String.Format("GetAllSatellites: {0}", ex.Message))
        End Try
    End Function

    Public Function GetSatellite(ProgramCode As String) As CLS_SatelliteInfo
        Try
            ' A Nothing result for an unknown code passes straight through.
            Return SatelliteDAL.GetSatellite(ProgramCode)
        Catch ex As Exception
            Throw New Exception(String.Format("GetSatellite: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' An unknown ProgramCode updates no row and still ends without error, since the helper returns
    ''' 0 regardless.
    ''' </summary>
    Public Sub UpdateSatellite(ProgramCode As String, ExpirationDate As Date, VerificationDate As Date, LicenseEnabled As Boolean)
        Try
            SatelliteDAL.UpdateSatellite(ProgramCode, ExpirationDate, VerificationDate, LicenseEnabled)
        Catch ex As Exception
            Throw New Exception(String.Format("UpdateSatellite: {0}", ex.Message))
        End Try
    End Sub

    Public Sub RegisterSatellite(ProgramCode As String, Version As String, ExpirationDate As Date)
        Try
            ' The new row starts with LicenseEnabled 0, set in the DAL insert.
            SatelliteDAL.RegisterSatellite(ProgramCode, Version, ExpirationDate)
        Catch ex As Exception
            Throw New Exception(String.Format("RegisterSatellite: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
