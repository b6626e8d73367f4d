Namespace eBook.EntityObjects
''' <summary>
''' An F4 help (dbTAB_EST): the table it lists and its two columns with their headers.
''' </summary>
Public Class CLS_TabEstInfo

    Public Enum eStatus
        Inactivo = 0
        Activo = 1
    End Enum

    Public Property Id As Integer
    Public Property Code As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property TableName As String = String.Empty
    Public Property Field1 As String = String.Empty
    Public Property Header1 As String = String.Empty
    Public Property Field2 As String = String.Empty
    Public Property Header2 As String = String.Empty
    Public Property Status As eStatus = eStatus.Activo

End Class
End Namespace
