Namespace eBook
''' <summary>
''' Variables of a session (dbSESS_VARS) that the program shares with the processes it starts;
''' without a session id, getSessionId opens a new session. Forwards to CLS_SESS_VARSDAL.
''' </summary>
Public Class CLS_SESS_VARS

    Dim m_DAL As New DataLayer.CLS_SESS_VARSDAL
    Dim m_SessionId As Integer

    Public Sub New()
    End Sub

    Public Sub New(SessionId As Integer)
        m_SessionId = SessionId
    End Sub

    ''' <summary>
    ''' The variable's value as text; Found tells whether the session holds it.
    ''' </summary>
    Public Function getVar(Name As String, ByRef Found As Boolean) As String
        Try
            Dim value As Object = m_DAL.GetVar(m_SessionId, Name)
            Found = value IsNot Nothing AndAlso Not IsDBNull(value)
            Return If(Found, value.ToString(), "")
        Catch ex As Exception
            Throw New Exception(String.Format("getVar: {0}", ex.Message))
        End Try
    End Function

    Public Function getSessionId() As Integer
        Try
            If m_SessionId <= 0 Then m_SessionId = m_DAL.NewSession()
            Return m_SessionId
        Catch ex As Exception
            Throw New Exception(String.Format("getSessionId: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
