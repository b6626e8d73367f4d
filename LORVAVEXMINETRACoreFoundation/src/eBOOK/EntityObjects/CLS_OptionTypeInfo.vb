Namespace eBook.EntityObjects
''' <summary>
''' Kinds of Minetra elements that an option or a process button belongs to.
''' </summary>
Public Class CLS_OptionTypeInfo

    Public Enum eMinetraElement
        MinetraElement_None
        Minetra_Dashboard
    End Enum

End Class
End Namespace
