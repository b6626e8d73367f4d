' Stand-in for the maker's licence web service (not the real one): it is up, and it refuses
' everything. Every verification answers that the licence is deactivated; a licence or a
' satellite's serial key, when asked for, is answered as one that has ended (the serial asked
' for, expired the day before the request). It never answers anything that enables, and no key
' is made or accepted.
Public Class LicenseServiceStandIn
    Inherits SoapStandIn

    Protected Overrides Function Answer(operation As String, parameters As Dictionary(Of String, String)) As Object
        Select Case operation
            Case "IsServiceActive" : Return "true"
            Case "VerifyLicenseExpiration", "VerifySatelliteLicenseExpiration" : Return "LICENCIA DESACTIVADA"
            Case "GetLicense" : Return Ended(New XElement("Serial", parameters("serial")))
            Case "GetSatelliteSerialKey" : Return Ended()
            Case Else : Throw New Exception("Operación no disponible: " & operation)
        End Select
    End Function

    ''' <summary>A licence that has ended: its expiration date is the day before the request.</summary>
    Private Shared Function Ended(ParamArray Fields As XElement()) As XElement
        Return New XElement("Result", Fields, New XElement("ExpirationDate", Today.AddDays(-1)))
    End Function
End Class
