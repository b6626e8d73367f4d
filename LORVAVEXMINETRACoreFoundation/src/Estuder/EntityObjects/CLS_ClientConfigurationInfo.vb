Namespace Estuder.EntityObjects
''' <summary>
''' Configuration of the client that uses the program.
''' </summary>
Public Class CLS_ClientConfigurationInfo

    Public Property ClientName As String = String.Empty

End Class
End Namespace
