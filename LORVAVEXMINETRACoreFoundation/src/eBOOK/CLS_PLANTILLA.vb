Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL

Namespace eBook
''' <summary>
''' A common template of the registry (dbCONF_DOC).
''' </summary>
Public Class CLS_PLANTILLA

    Public Property DESC_DOC As String = ""

    ''' <summary>
    ''' Stores the template; returns its new code.
    ''' </summary>
    Public Function insert() As Integer
        Try
            Return CInt(SqlHelper.ExecuteScalar("INSERT INTO dbCONF_DOC (DESC_DOC) VALUES (@desc); SELECT SCOPE_IDENTITY();",
                                                CONFIG.SystemConnectionString, New SqlParameter("@desc", DESC_DOC)))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_PLANTILLA.insert: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
