Imports LORVAVEX.EVRERA
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Services
''' <summary>
''' Calls to the maker's licence web service at the LicenseServiceUrl of Lorvavex.sys. A refused
''' request or an unreachable service throws.
''' </summary>
Public Class CLS_LicenseServiceProxy

    Dim Client As New MinetraLicenseService.LicenseService With {.Url = [GLOBAL].CONFIG.LicenseServiceUrl}

    ''' <summary>
    ''' Throws when the service does not answer or says it is not active.
    ''' </summary>
    Public Function LicenseServiceActive() As Boolean
        Try
            If Not Client.IsServiceActive() Then Throw New Exception("El servicio de licencias no está activo.")
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("LicenseServiceActive: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The service's message on the licence of that serial (it holds "DESACTIVADA" when disabled).
    ''' </summary>
    Public Function VerifyLicenseExpiration(Serial As String) As String
        Try
            Return Client.VerifyLicenseExpiration(Serial)
        Catch ex As Exception
            Throw New Exception(String.Format("VerifyLicenseExpiration: {0}", ex.Message))
        End Try
    End Function

    Public Function VerifyLicenseExpiration(ProgramCode As String, SerialKey As String) As String
        Try
            Return Client.VerifySatelliteLicenseExpiration(ProgramCode, SerialKey)
        Catch ex As Exception
            Throw New Exception(String.Format("VerifyLicenseExpiration: {0}", ex.Message))
        End Try
    End Function

    Public Function GetLicense(Serial As String) As CLS_LicenseInfo
        Try
            Return Client.GetLicense(Serial)
        Catch ex As Exception
            Throw New Exception(String.Format("GetLicense: {0}", ex.Message))
        End Try
    End Function

    Public Function GetSatelliteSerialKey(ProgramCode As String, SerialKey As String) As CLS_SatelliteSerialKeyInfo
        Try
            Return Client.GetSatelliteSerialKey(ProgramCode, SerialKey)
        Catch ex As Exception
            Throw New Exception(String.Format("GetSatelliteSerialKey: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
