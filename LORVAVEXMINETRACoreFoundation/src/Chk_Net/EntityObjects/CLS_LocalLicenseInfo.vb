Namespace Chk_Net.EntityObjects
''' <summary>
''' The licence of this installation as last checked (dbLOCALLICENSE, the row of its serial); a
''' LastVerification of Nothing means never checked.
''' </summary>
Public Class CLS_LocalLicenseInfo

    Public Property Enabled As Boolean
    Public Property LastVerification As Date
    Public Property ExpirationDate As Date

End Class
End Namespace
