Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.DataLayer
Public Class CLS_SESS_VARSDAL

    ''' <summary>
    ''' The value of a session's variable; Nothing when the session does not hold it.
    ''' </summary>
    Public Function GetVar(SessionId As Integer, Name As String) As Object
        Return SqlHelper.ExecuteScalar("SELECT VALUE FROM dbSESS_VARS WHERE SESSIONID = @session AND NAME = @name", [GLOBAL].CONFIG.SystemConnectionString,
                                       New SqlParameter("@session", SessionId), New SqlParameter("@name", Name))
    End Function

    ''' <summary>
    ''' Opens a new session and returns its id.
    ''' </summary>
    Public Function NewSession() As Integer
        Return CInt(SqlHelper.ExecuteScalar("INSERT INTO dbSESSIONS (CREATED) VALUES (@created); SELECT SCOPE_IDENTITY();", [GLOBAL].CONFIG.SystemConnectionString,
                                            New SqlParameter("@created", Now)))
    End Function

End Class
End Namespace
