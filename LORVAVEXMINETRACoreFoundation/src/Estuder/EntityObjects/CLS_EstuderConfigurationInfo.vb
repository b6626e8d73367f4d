Namespace Estuder.EntityObjects
''' <summary>
''' General configuration of the program stored in the database.
''' </summary>
Public Class CLS_EstuderConfigurationInfo

    Public Property CultureFormat As String
    Public Property Theme As String
    Public Property EstuderVersion As String = String.Empty

End Class
End Namespace
