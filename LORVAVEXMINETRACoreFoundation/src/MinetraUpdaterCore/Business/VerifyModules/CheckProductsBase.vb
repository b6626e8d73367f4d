' Base product source whose default GetProducts returns an empty list for subclasses to override.
Namespace MinetraUpdaterCore.Business.VerifyModules
Public MustInherit Class CheckProductsBase
    Public Overridable Function GetProducts() As List(Of Entities.Response.Product)
        Return New List(Of Entities.Response.Product)
    End Function
End Class
End Namespace
