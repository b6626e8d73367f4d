' Stand-in for Oracle.ManagedDataAccess and an Oracle server, written for LORVAVEX from its caller
' (004 eBOOK/CLS_ACTUALIZABOOKVIRTUAL.obtenSchemaOrigenOracle). No Oracle server is reached: a
' connection answers from a SQLite file (Mono.Data.Sqlite).
' Setting: the file OracleStandIn.config beside this assembly, one line per Oracle service,
'     HOST/SERVICE_NAME=path-to-sqlite-file
' (matched without case to the HOST and SERVICE_NAME of the connection's Data Source descriptor; a
' relative path is taken from this assembly's folder; lines starting with # are comments).
' In that file the view all_tab_columns (OWNER, TABLE_NAME, COLUMN_NAME, DATA_TYPE, DATA_LENGTH,
' COLUMN_ID, NULLABLE) lists every table's columns, OWNER being the connection's User Id as written;
' DATA_LENGTH is the number in the declared type's parentheses, else 22. Other SQL goes to SQLite as
' it is; parameters bind by name (:name).
Imports System.Data
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Oracle.ManagedDataAccess.Client
    Public Class OracleConnection
        Friend Sqlite As SqliteConnection
        Public Property ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Private Shared Function Part(ByVal text As String, ByVal pattern As String) As String
            Dim m = Regex.Match(text, pattern, RegexOptions.IgnoreCase)
            Return If(m.Success, m.Groups(1).Value.Trim(), "")
        End Function

        Public Sub Open()
            Dim key = Part(ConnectionString, "\(\s*HOST\s*=([^)]*)\)") & "/" & Part(ConnectionString, "\(\s*SERVICE_NAME\s*=([^)]*)\)")
            Dim owner = Part(ConnectionString, "User\s*Id\s*=([^;]*)")
            Dim folder = Path.GetDirectoryName(GetType(OracleConnection).Assembly.Location)
            Dim config = Path.Combine(folder, "OracleStandIn.config")
            Dim file As String = Nothing
            If IO.File.Exists(config) Then
                For Each line In IO.File.ReadAllLines(config)
                    Dim eq = line.IndexOf("="c)
                    If Not line.TrimStart().StartsWith("#") AndAlso eq > 0 AndAlso String.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                        file = Path.Combine(folder, line.Substring(eq + 1).Trim())
                    End If
                Next
            End If
            If file Is Nothing OrElse Not IO.File.Exists(file) Then
                Throw New InvalidOperationException("ORA-12514: TNS:listener does not currently know of service requested in connect descriptor (" & key & ")")
            End If
            Sqlite = New SqliteConnection("Data Source=" & file)
            Sqlite.Open()
            Using cmd = Sqlite.CreateCommand()
                cmd.CommandText = "CREATE TEMP VIEW all_tab_columns AS SELECT @owner AS OWNER, m.name AS TABLE_NAME, p.name AS COLUMN_NAME," &
                    " upper(trim(CASE WHEN instr(p.type,'(')>0 THEN substr(p.type,1,instr(p.type,'(')-1) ELSE p.type END)) AS DATA_TYPE," &
                    " CASE WHEN instr(p.type,'(')>0 THEN CAST(substr(p.type,instr(p.type,'(')+1) AS INTEGER) ELSE 22 END AS DATA_LENGTH," &
                    " p.cid+1 AS COLUMN_ID, CASE WHEN p.""notnull"" THEN 'N' ELSE 'Y' END AS NULLABLE" &
                    " FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type='table' AND m.name NOT LIKE 'sqlite_%'"
                cmd.CommandText = cmd.CommandText.Replace("@owner", "'" & owner.Replace("'", "''") & "'")
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class OracleCommand
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New List(Of OracleParameter)
    End Class

    Public Class OracleDataAdapter
        Public Property SelectCommand As New OracleCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OracleConnection)
            SelectCommand.CommandText = selectCommandText
            SelectCommand.Connection = selectConnection
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If SelectCommand.Connection Is Nothing OrElse SelectCommand.Connection.Sqlite Is Nothing Then
                Throw New InvalidOperationException("Connection must be open for this operation")
            End If
            Using cmd = SelectCommand.Connection.Sqlite.CreateCommand()
                cmd.CommandText = SelectCommand.CommandText
                For Each p In SelectCommand.Parameters
                    cmd.Parameters.Add(New SqliteParameter(If(p.ParameterName.StartsWith(":"), "", ":") & p.ParameterName, p.Value))
                Next
                Using da As New SqliteDataAdapter(cmd)
                    Return da.Fill(dataSet, srcTable)
                End Using
            End Using
        End Function
    End Class
End Namespace
