Namespace eBook.BusinessLayer
''' <summary>
''' The capture template of a book: its description and its fields.
''' </summary>
Public Class CLS_Template

    Public Property Description As String
    Public Property Fields As CLS_Template_Field_Collection

End Class
End Namespace
