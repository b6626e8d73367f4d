Imports LORVAVEX.EVRERA

Namespace Services
''' <summary>
''' How this installation signs in to the products web service: its project code and its licence
''' serial, from Lorvavex.sys.
''' </summary>
Public Class ProductsServiceCredential

    Public ReadOnly Property Username As String = [GLOBAL].CONFIG.ProjectCode
    Public ReadOnly Property Password As String = [GLOBAL].CONFIG.LicenseSerial

End Class
End Namespace
