Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Accounting systems, by clave or by id (Nothing when absent); forwards to CLS_AccountingSystemDAL.
''' </summary>
Public Class CLS_AccountingSystemBAL

    ''' <summary>
    ''' Made with each BAL instance and shared by both lookups.
    ''' </summary>
    Dim m_DAL As New DataLayer.CLS_AccountingSystemDAL

    Public Function GetEntityObjects(Clave As String) As CLS_AccountingSystemInfo
        Try
            Return m_DAL.GetEntityObjects(Clave)
        Catch ex As Exception
            ' The new exception keeps only the message, prefixed with the method name; the
            ' original exception type and stack trace are not carried over.
            Throw New Exception(String.Format("GetEntityObjects: {0}", ex.Message))
        End Try
    End Function

    Public Function GetEntityObjects(Id As Integer) As CLS_AccountingSystemInfo
        Try
            Return m_DAL.GetEntityObjects(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObjects: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
