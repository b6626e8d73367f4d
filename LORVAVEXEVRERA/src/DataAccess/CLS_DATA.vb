Namespace DataAccess
''' <summary>
''' Data access over the program's database.
''' </summary>
Public Class CLS_DATA
    Inherits CLS_SQL_DATA

    Public Sub New(ConnectionString As String)
        MyBase.New(ConnectionString)
    End Sub

End Class
End Namespace
