Namespace eBOOK.EntityObjects.InternalBooks
''' <summary>
''' An integrator configuration; its tabs take Key as their ConfigurationKey.
''' </summary>
Public Class CLS_IntegratorConfig_Info

    Public Property Key As String

End Class
End Namespace
