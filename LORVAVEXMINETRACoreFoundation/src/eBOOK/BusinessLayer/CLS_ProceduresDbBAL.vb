Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Stored procedures that the program can run; forwards to CLS_ProceduresDbDAL.
''' </summary>
Public Class CLS_ProceduresDbBAL

    Dim m_DAL As New DataLayer.CLS_ProceduresDbDAL

    Public Function GetEntityObjects(Id As Integer) As CLS_ProceduresDbInfo
        Try
            Return m_DAL.GetEntityObjects(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObjects: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
