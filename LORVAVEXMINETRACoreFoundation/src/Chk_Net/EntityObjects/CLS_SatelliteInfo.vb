Namespace Chk_Net.EntityObjects
''' <summary>
''' A satellite product known to this installation (dbSATELLITES); ProgramCode is its name.
''' </summary>
Public Class CLS_SatelliteInfo

    Public Property ProgramCode As String
    Public Property SerialKey As String
    Public Property LicenseEnabled As Boolean
    Public Property ExpirationDate As Date
    Public Property VerificationDate As Date

End Class
End Namespace
