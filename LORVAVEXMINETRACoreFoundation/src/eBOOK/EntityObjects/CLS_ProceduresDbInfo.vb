Namespace eBook.EntityObjects
''' <summary>
''' A stored procedure that the program can run (dbPROCEDURES).
''' </summary>
Public Class CLS_ProceduresDbInfo

    Public Property Id As Integer
    Public Property Name As String
    Public Property Description As String

End Class
End Namespace
