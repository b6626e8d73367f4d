Namespace eBook.EntityObjects
''' <summary>
''' A group of process buttons: the panel they are shown in.
''' </summary>
Public Class CLS_ButtonsGroup_Info

    Public Property Name As String

End Class
End Namespace
