Namespace Classes
''' <summary>
''' Regional format and visual theme of the program.
''' </summary>
Public Class CLS_Customization

    Public Property CultureFormat As String

    Public Property Theme As String

End Class
End Namespace
