Namespace eBook.EntityObjects
''' <summary>
''' A book of the registry (dbCONF_BLOQ) with its tables (dbMAESTRA).
''' </summary>
Public Class CLS_BookInfo

    Public Property Id As Integer
    Public Property Name As String
    Public Property Description As String
    Public Property HeaderTableName As String
    Public Property DetailTableName As String

End Class
End Namespace
