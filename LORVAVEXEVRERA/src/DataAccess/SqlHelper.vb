Imports System.Data.SqlClient

Namespace DataAccess
''' <summary>
''' Shared helpers that open a connection for one command and close it again.
''' </summary>
Public Class SqlHelper

    ''' <summary>
    ''' Any exception, including a malformed connection string raised by the SqlConnection
    ''' constructor inside the Try, gives False instead of propagating. The connection is only
    ''' opened and disposed; no command runs.
    ''' </summary>
    Public Shared Function VerifyDatabaseConnection(ConnectionString As String) As Boolean
        Try
            Using cn As New SqlConnection(ConnectionString)
                cn.Open()
                ' Returning from inside Using still disposes the connection, so the test
                ' connection is closed at once.
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the batch; 0 when it ran. A failing batch throws.
    ''' </summary>
    Public Shared Function ExecuteNonQuery(Sql As String, ConnectionString As String, ParamArray Parameters As SqlParameter()) As Integer
        ' Each SqlParameter can sit in only one parameter collection, so passing the same
        ' parameter objects to a second call throws ArgumentException.
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(Sql, cn)
            cmd.Parameters.AddRange(Parameters)
            cn.Open()
            cmd.ExecuteNonQuery()
            ' The row count from cmd.ExecuteNonQuery is discarded. An UPDATE matching no rows and
            ' one matching many both return 0.
            Return 0
        End Using
    End Function

    Public Shared Function ExecuteScalar(Sql As String, ConnectionString As String, ParamArray Parameters As SqlParameter()) As Object
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(Sql, cn)
            cmd.Parameters.AddRange(Parameters)
            cn.Open()
            ' Returns the first column of the first row: Nothing when the query yields no rows,
            ' DBNull when that value is NULL. CLS_ClientConfiguration.GetConfig checks for both.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function ExecuteDatatable(Sql As String, ConnectionString As String, ParamArray Parameters As SqlParameter()) As DataTable
        ' No cn.Open here: Fill opens a closed connection itself and closes it again.
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(Sql, cn), da As New SqlDataAdapter(cmd)
            cmd.Parameters.AddRange(Parameters)
            Dim table As New DataTable
            da.Fill(table)
            Return table
        End Using
    End Function

    ''' <summary>
    ''' Runs a stored procedure; the keys of Parameters (may be Nothing) are the parameter names.
    ''' </summary>
    Public Shared Function ExecuteStoredProcedure(Name As String, Parameters As Hashtable, ConnectionString As String, Timeout As Integer) As Integer
        ' Timeout is in seconds, and 0 means wait without limit.
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(Name, cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = Timeout
            If Parameters IsNot Nothing Then
                ' Keys must be strings, or the loop's cast throws.
                For Each key As String In Parameters.Keys
                    ' Example: key "id" with value Nothing becomes parameter "@id" with
                    ' DBNull.Value, while "@id" is kept as is. AddWithValue infers the SQL type
                    ' from the value.
                    cmd.Parameters.AddWithValue(If(key.StartsWith("@"), key, "@" & key), If(Parameters(key), DBNull.Value))
                Next
            End If
            cn.Open()
            ' Unlike the ExecuteNonQuery helper, this returns the affected row count, which is -1
            ' when the procedure sets NOCOUNT ON.
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

End Class
End Namespace
