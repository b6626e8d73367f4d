Namespace eBook.BusinessLayer
''' <summary>
''' Views of the books (dbBOOKVIEWS); forwards to CLS_ViewDAL.
''' </summary>
Public Class CLS_View

    ''' <summary>
    ''' The book's views: column 0 the id, column 1 the view's key, column 2 its description.
    ''' </summary>
    Public Shared Function GetSimpleHelpTable(BookId As Integer) As DataTable
        Try
            Return New DataLayer.CLS_ViewDAL().GetSimpleHelpTable(BookId)
        Catch ex As Exception
            Throw New Exception(String.Format("GetSimpleHelpTable: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
