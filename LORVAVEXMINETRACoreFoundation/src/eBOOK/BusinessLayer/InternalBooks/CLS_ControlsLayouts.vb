Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' Saved layouts of the controls of a form; forwards to CLS_ControlsLayoutsDAL.
''' </summary>
Public Class CLS_ControlsLayouts

    Public Shared Function GetLayoutXml(FormName As String, ControlName As String, IntegratorKey As String) As String
        Try
            Return New DataLayer.InternalBooks.CLS_ControlsLayoutsDAL().GetLayoutXml(FormName, ControlName, IntegratorKey)
        Catch ex As Exception
            Throw New Exception(String.Format("GetLayoutXml: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
