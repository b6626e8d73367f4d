' Stand-in for the maker's licence web service (not the real one): it is up, and it refuses
' everything. Every verification answers that the licence is deactivated; every licence or
' serial-key request is refused with a fault. No key is made or accepted.
Public Class LicenseServiceStandIn
    Inherits SoapStandIn

    Protected Overrides Function Answer(operation As String, parameters As Dictionary(Of String, String)) As String
        Select Case operation
            Case "IsServiceActive" : Return "true"
            Case "VerifyLicenseExpiration", "VerifySatelliteLicenseExpiration" : Return "LICENCIA DESACTIVADA"
            Case "GetLicense", "GetSatelliteSerialKey" : Throw New Exception("Solicitud rechazada: la licencia está desactivada.")
            Case Else : Throw New Exception("Operación no disponible: " & operation)
        End Select
    End Function
End Class
