Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Parameters of a stored procedure; forwards to CLS_ProgramParametersDAL.
''' </summary>
Public Class CLS_ProgramParametersBAL

    Dim m_DAL As New DataLayer.CLS_ProgramParametersDAL

    ''' <summary>
    ''' Returns the DAL's list for ProcedureId unchanged; any failure is rethrown as a new exception
    ''' whose message starts with GetEntityObjectsList and keeps only the inner message.
    ''' </summary>
    Public Function GetEntityObjectsList(ProcedureId As Integer) As List(Of CLS_ProgramParametersInfo)
        Try
            Return m_DAL.GetEntityObjectsList(ProcedureId)
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObjectsList: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
