Namespace Chk_Net.EntityObjects
''' <summary>
''' A satellite product's serial key as the licence service gives it.
''' </summary>
Public Class CLS_SatelliteSerialKeyInfo

    Public Property ExpirationDate As Date

End Class
End Namespace
