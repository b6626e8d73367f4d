Namespace eBook.BusinessLayer
''' <summary>
''' The fields of a template, in the order they were added.
''' </summary>
Public Class CLS_Template_Field_Collection
    Inherits List(Of CLS_Template_Fields)

End Class
End Namespace
