Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks

Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' Tabs of the integrator configurations; forwards to CLS_IntegratorPage_DAL.
''' </summary>
Public Class CLS_IntegratorPage_BAL

    Dim m_DAL As New DataLayer.InternalBooks.CLS_IntegratorPage_DAL

    ''' <summary>
    ''' Inserts the tab (Id 0 or less, which then takes the new Id) or updates it, and replaces its
    ''' field relations.
    ''' </summary>
    Public Sub Save(Info As CLS_IntegratorPage_Info)
        Try
            If Info Is Nothing Then Throw New Exception("No recibí los parámetros completos para poder realizar la operación.")
            m_DAL.Save(Info)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_IntegratorPage_BAL.Save: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' True when the configuration already has a tab of that name (blanks around it ignored).
    ''' </summary>
    Public Function PageExists(ConfigurationKey As String, Name As String) As Boolean
        Try
            Return m_DAL.PageExists(ConfigurationKey, Name)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_IntegratorPage_BAL.PageExists: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
