Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' A document series of the "iMatriculaConfig" book; Id is the row's NUM_DOC.
''' </summary>
Public Class CLS_MatriculaInfo

    Public Property Id As Integer
    Public Property Serie As String
    Public Property Descripcion As String
    Public Property NextFol As Integer

End Class
End Namespace
