Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess

Namespace Classes
''' <summary>
''' A user of the program, from the users table of the system database.
''' </summary>
Public Class CLS_USUARIO

    ''' <summary>
    ''' Holds no logic; ID stays 0 until a row is read into it by GetUsuaurioByLogin_.
    ''' </summary>
    Public Property ID As Integer
    ''' <summary>
    ''' Login, Password and Iniciales start as empty strings, so a new instance never holds Nothing
    ''' in them.
    ''' </summary>
    Public Property Login As String = String.Empty
    Public Property Password As String = String.Empty
    Public Property Iniciales As String = String.Empty

    ''' <summary>
    ''' True when one or more rows match both login and password exactly as passed. Both values go
    ''' in as parameters, not into the SQL text. Any failure is rethrown as a new Exception whose
    ''' message starts with "ExistUsuario_: ", and only the original message is carried over.
    ''' </summary>
    Public Shared Function ExistUsuario_(Login As String, Password As String) As Boolean
        Try
            Return CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbUSUARIOS WHERE LOGIN = @login AND PASSWORD = @password",
                                                [GLOBAL].CONFIG.SystemConnectionString,
                                                New SqlParameter("@login", Login), New SqlParameter("@password", Password))) > 0
        Catch ex As Exception
            Throw New Exception(String.Format("ExistUsuario_: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function GetUsuaurioByLogin_(Login As String) As CLS_USUARIO
        Try
            Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT ID, LOGIN, PASSWORD, INICIALES FROM dbUSUARIOS WHERE LOGIN = @login",
                                                                [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@login", Login))
            ' Nothing, not an exception, when the login is unknown.
            If table.Rows.Count = 0 Then Return Nothing
            ' Only the first row the query returns is used if several rows share the login.
            Dim row As DataRow = table.Rows(0)
            ' A NULL ID makes CInt throw, and so does the whole call, while a NULL LOGIN, PASSWORD
            ' or INICIALES becomes "" because DBNull.ToString returns an empty string.
            Return New CLS_USUARIO With {.ID = CInt(row("ID")), .Login = row("LOGIN").ToString(),
                                         .Password = row("PASSWORD").ToString(), .Iniciales = row("INICIALES").ToString()}
        Catch ex As Exception
            Throw New Exception(String.Format("GetUsuaurioByLogin_: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
