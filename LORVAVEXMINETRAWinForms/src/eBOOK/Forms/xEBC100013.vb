Namespace eBook.Forms
''' <summary>
''' Screen xEBC100013: configuration of book BookId; opens with the members its callers set.
''' </summary>
Public Class xEBC100013
    Inherits Common.eBookGeneralRibbonForm

    Public Property BookId As Integer
    Public Property esVirtual As Boolean

    Public Sub New(BookId As Integer)
        Me.BookId = BookId
    End Sub
End Class
End Namespace
