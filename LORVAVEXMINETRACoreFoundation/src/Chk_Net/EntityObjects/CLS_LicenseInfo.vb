Namespace Chk_Net.EntityObjects
''' <summary>
''' A licence as the licence service gives it.
''' </summary>
Public Class CLS_LicenseInfo

    Public Property Serial As String
    Public Property ExpirationDate As Date

End Class
End Namespace
