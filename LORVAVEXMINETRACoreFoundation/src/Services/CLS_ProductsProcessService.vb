Imports LORVAVEX.EVRERA

Namespace Services
''' <summary>
''' Calls to the maker's products web service at the ProductsServiceUrl of Lorvavex.sys, signed in
''' with the user and password given.
''' </summary>
Public Class CLS_ProductsProcessService

    Dim Client As New ProductsService.Products With {.Url = [GLOBAL].CONFIG.ProductsServiceUrl}
    Dim User As String
    Dim Password As String

    Public Sub New(User As String, Password As String)
        Me.User = User
        Me.Password = Password
    End Sub

    ''' <summary>
    ''' Tells the maker that this project has that version of the product installed.
    ''' </summary>
    Public Sub RegisterProductVersion(ProjectCode As Integer, ProductName As String, Version As String)
        Try
            Client.RegisterProductVersion(User, Password, ProjectCode, ProductName, Version)
        Catch ex As Exception
            Throw New Exception(String.Format("RegisterProductVersion: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
