Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' A tab of an integrator configuration ("iIntegradorPestanas" book); Id is the row's NUM_DOC.
''' </summary>
Public Class CLS_IntegradorPestanasInfo

    Public Property Id As Integer
    Public Property BookId As Integer
    Public Property PageName As String
    Public Property PageDescription As String
    Public Property RelationField As String
    Public Property RelationType As Integer
    Public Property IdConfiguracion As Integer
    Public Property ViewId As Integer
    Public Property OrderIndex As Integer
    Public Property CampoPadreRelacional As String

End Class
End Namespace
