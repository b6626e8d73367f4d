Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' Dashboards (dbDASHBOARDS); forwards to CLS_DashboardDAL.
''' </summary>
Public Class CLS_DashboardBAL

    ''' <summary>
    ''' One data-layer object is made per instance and reused by every call below.
    ''' </summary>
    Dim m_DAL As New DataLayer.InternalBooks.CLS_DashboardDAL

    Public Function GetId(Name As String) As Integer
        Try
            Return m_DAL.GetId(Name)
        Catch ex As Exception
            ' Each method rethrows any failure as a new exception whose message is the method
            ' name, a colon and the original message, e.g. "GetId: <message>"; the original
            ' exception is not attached as the inner exception.
            Throw New Exception(String.Format("GetId: {0}", ex.Message))
        End Try
    End Function

    Public Function GetDashboardsVariables(Id As Integer) As List(Of CLS_ReportQuestionInfo)
        Try
            Return m_DAL.GetDashboardsVariables(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("GetDashboardsVariables: {0}", ex.Message))
        End Try
    End Function

    Public Function GetSimpleTable() As DataTable
        Try
            Return m_DAL.GetSimpleTable()
        Catch ex As Exception
            Throw New Exception(String.Format("GetSimpleTable: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
