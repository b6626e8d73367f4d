' Stand-in for SQL Server, written for this project (not Microsoft code): one client's session.
' Each database is one SQLite file <data>/<db>.sqlite (Mono.Data.Sqlite), made when first named.
' Runs a parsed batch statement by statement and gives back result sets, row counts and errors.
' Stored procedures are kept as text in the table __procedures; a procedure runs when its body is
' plain statements (its @parameters bound), else it answers that the stand-in does not run T-SQL
' control flow. USE, BACKUP DATABASE (a copy of the file), EXEC, SET (ignored) are done here.
' Views sysobjects, sysusers and sysindexes (name, id of its table) answer the old catalogue.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Class Col
    Public Name As String, Kind As String, Scale As Integer  ' Kind: i1 i2 i4 i8 bit f8 dec dt str bin
End Class

Friend Class Result
    Public Cols As List(Of Col)          ' a result set, or Nothing
    Public Rows As New List(Of Object())
    Public Count As Long = -1            ' rows affected; -1 when the statement counts none
    Public Err As String, ErrNum As Integer = 50000
    Public NewDb As String, OldDb As String
End Class

Friend Class StandInException
    Inherits Exception
    Public Number As Integer
    Public Sub New(number As Integer, message As String)
        MyBase.New(message) : Me.Number = number
    End Sub
End Class

Friend Class Session
    Implements IDisposable
    Private ReadOnly folder As String
    Private conn As SqliteConnection
    Public Database As String
    Private Shared ReadOnly ControlWords As String() = {"DECLARE", "WHILE", "RETURN", "FETCH", "OPEN", "CLOSE", "DEALLOCATE",
        "GOTO", "BREAK", "CONTINUE", "BEGIN", "COMMIT", "ROLLBACK", "ELSE", "END"}

    Public Sub New(dataFolder As String, db As String)
        folder = dataFolder : Use(If(String.IsNullOrEmpty(db), "master", db))
    End Sub

    Public Function DbPath(db As String) As String
        For Each f In Directory.GetFiles(folder, "*.sqlite")
            If String.Equals(Path.GetFileNameWithoutExtension(f), db, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Path.Combine(folder, db & ".sqlite")
    End Function

    Public Sub Use(db As String)
        If db.IndexOfAny("/\:".ToCharArray()) >= 0 Then Throw New StandInException(911, "Database '" & db & "' does not exist.")
        ' Naming a database that has no file creates an empty one. Only names containing a path
        ' character are refused. SQL Server refuses an unknown database with error 911.
        Dim c As New SqliteConnection("Data Source=" & DbPath(db) & ";Default Timeout=30")
        c.Open()
        Dim setup = "PRAGMA busy_timeout=30000;" &
            "CREATE TABLE IF NOT EXISTS __procedures (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT);" &
            "CREATE TEMP VIEW __objects AS SELECT rowid AS id, name COLLATE NOCASE AS name, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype, sql AS definition " &
            "FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' AND name <> '__procedures' " &
            "UNION ALL SELECT 1000000 + rowid, name, 'P', definition FROM main.__procedures;" &
            "CREATE TEMP VIEW sysobjects AS SELECT name, id, xtype, xtype AS type, 1 AS uid FROM __objects;" &
            "CREATE TEMP VIEW sysusers AS SELECT 1 AS uid, 'dbo' AS name;" &
            "CREATE TEMP VIEW sysindexes AS SELECT name, (SELECT id FROM __objects o WHERE o.name = tbl_name) AS id FROM main.sqlite_master WHERE type = 'index' AND sql IS NOT NULL;" &
            "CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT '{0}' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, " &
            "CASE xtype WHEN 'U' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM __objects WHERE xtype IN ('U','V');" &
            "CREATE TEMP VIEW INFORMATION_SCHEMA_COLUMNS AS SELECT '{0}' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, " &
            "COLUMN_DEFAULT, IS_NULLABLE, CASE b WHEN 'integer' THEN 'int' ELSE b END AS DATA_TYPE, " &
            "CASE WHEN b IN ('char','varchar','nchar','nvarchar','binary','varbinary') THEN CASE WHEN instr(t,'(') = 0 THEN 1 ELSE CAST(substr(t, instr(t,'(') + 1) AS INTEGER) END " &
            "WHEN b IN ('text','image') THEN 2147483647 WHEN b = 'ntext' THEN 1073741823 END AS CHARACTER_MAXIMUM_LENGTH, " &
            "CASE WHEN b IN ('decimal','numeric') THEN CASE WHEN instr(t,'(') = 0 THEN 18 ELSE CAST(substr(t, instr(t,'(') + 1) AS INTEGER) END END AS NUMERIC_PRECISION, " &
            "CASE WHEN b IN ('decimal','numeric') THEN CASE WHEN instr(t,',') = 0 THEN 0 ELSE CAST(trim(substr(t, instr(t,',') + 1)) AS INTEGER) END END AS NUMERIC_SCALE FROM " &
            "(SELECT o.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, " &
            "CASE WHEN p.""notnull"" OR p.pk THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, p.type AS t, " &
            "lower(trim(CASE WHEN instr(p.type,'(') > 0 THEN substr(p.type, 1, instr(p.type,'(') - 1) ELSE p.type END)) AS b " &
            "FROM __objects o JOIN pragma_table_info(o.name) p WHERE o.xtype IN ('U','V'));"
        Using cmd As New SqliteCommand(String.Format(setup, db.Replace("'", "''")), c)
            cmd.ExecuteNonQuery()
        End Using
        If conn IsNot Nothing Then conn.Dispose()
        conn = c : Database = db
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If conn IsNot Nothing Then conn.Dispose()
        conn = Nothing
    End Sub

    ' ---- entry points: each gives the results of the batch, an error last when one happened ----
    Public Function ExecuteBatch(sql As String, pars As Dictionary(Of String, Object)) As List(Of Result)
        Dim res As New List(Of Result)
        Try
            RunList(Parse(sql), If(pars, New Dictionary(Of String, Object)), res, False)
        Catch ex As Exception
            res.Add(ErrorResult(ex))
        End Try
        Return res
    End Function

    Public Function CallProc(name As String, named As Dictionary(Of String, Object), positional As List(Of Object)) As List(Of Result)
        Dim res As New List(Of Result)
        Try
            RunProc(name, named, positional, res)
        Catch ex As Exception
            res.Add(ErrorResult(ex))
        End Try
        Return res
    End Function

    Private Shared Function ErrorResult(ex As Exception) As Result
        Dim msg = ex.Message, num = 50000
        If TypeOf ex Is SqliteException Then msg = msg.Substring(msg.LastIndexOf(vbLf) + 1).Trim()
        If TypeOf ex Is StandInException Then num = CType(ex, StandInException).Number
        Return New Result With {.Err = msg, .ErrNum = num}
    End Function

    Private Shared Function ControlFlow(what As String) As Exception
        Return New StandInException(50000, "The SQL Server stand-in does not run T-SQL control flow (IF, WHILE, DECLARE, BEGIN TRAN, cursors, variables): " & what)
    End Function

    ' ---- statements ----
    Private Sub RunList(stmts As List(Of Stmt), pars As Dictionary(Of String, Object), res As List(Of Result), inProc As Boolean)
        For Each s In stmts
            Select Case s.Kind
                Case "block" : RunList(s.Body, pars, res, inProc)
                Case "proc" : CreateProc(s, res)
                Case "if"
                    Dim branch = If(CLng(Scalar("SELECT CASE WHEN " & Rewrite(s.Toks) & " THEN 1 ELSE 0 END", pars)) = 1, s.Body(0), s.Body(1))
                    If branch IsNot Nothing Then RunList(New List(Of Stmt) From {branch}, pars, res, inProc)
                Case Else : RunStmt(s.Toks, pars, res, inProc)
            End Select
        Next
    End Sub

    Private Sub RunStmt(toks As List(Of Tok), pars As Dictionary(Of String, Object), res As List(Of Result), inProc As Boolean)
        Dim first = toks(0).Up, second = If(toks.Count > 1, toks(1), New Tok With {.Up = "", .Val = "", .Text = ""})
        Select Case first
            Case "SET", "PRINT"
                If second.Kind = "v"c Then Throw ControlFlow("SET " & second.Text)
            Case "USE"
                Dim old = Database
                Use(second.Val)
                res.Add(New Result With {.NewDb = Database, .OldDb = old})
            Case "BACKUP"
                Dim eq = toks.FindIndex(Function(t) t.Text = "=")
                If eq < 0 OrElse eq + 1 >= toks.Count Then Throw New StandInException(102, "Incorrect syntax near 'BACKUP'.")
                Dim target = If(toks(eq + 1).Kind = "v"c, CStr(pars(toks(eq + 1).Text)), toks(eq + 1).Val)
                Dim db = toks(2).Val, src = DbPath(db)
                If Not File.Exists(src) Then Throw New StandInException(911, "Database '" & db & "' does not exist.")
                ' The target is always overwritten and any WITH options after the file name are
                ' not read. SQL Server appends a new backup set to an existing file unless INIT is
                ' given.
                File.Copy(src, target, True)
                res.Add(New Result)
            Case "EXEC", "EXECUTE"
                Dim k = 1
                If second.Kind = "v"c Then k = 3
                Dim name = toks(k).Val
                While k + 2 < toks.Count AndAlso toks(k + 1).Text = "." : k += 2 : name = toks(k).Val : End While
                Dim named As New Dictionary(Of String, Object), positional As New List(Of Object), a = k + 1
                While a < toks.Count
                    Dim e = a, d = 0
                    While e < toks.Count AndAlso Not (d = 0 AndAlso toks(e).Text = ",")
                        If toks(e).Text = "(" Then d += 1
                        If toks(e).Text = ")" Then d -= 1
                        e += 1
                    End While
                    Dim arg = toks.GetRange(a, e - a)
                    ' OUTPUT markers are dropped, so an output parameter is only passed in and no
                    ' value is returned to the caller, unlike SQL Server, which sends output
                    ' parameter values back.
                    arg.RemoveAll(Function(t) t.Is_("OUTPUT", "OUT"))
                    If arg.Count > 2 AndAlso arg(0).Kind = "v"c AndAlso arg(1).Text = "=" Then
                        named(arg(0).Text) = Scalar("SELECT " & Rewrite(arg.GetRange(2, arg.Count - 2)), pars)
                    ElseIf arg.Count > 0 Then
                        positional.Add(Scalar("SELECT " & Rewrite(arg), pars))
                    End If
                    a = e + 1
                End While
                RunProc(name, named, positional, res)
            Case "DROP"
                If Not second.Is_("PROC", "PROCEDURE") Then
                    Exec(Rewrite(toks), pars, res, False)
                Else
                    Dim name = toks(toks.Count - 1).Val
                    Dim n = Exec("DELETE FROM __procedures WHERE name = " & Quote(name), Nothing, Nothing, True)
                    If n = 0 AndAlso Not toks(2).Is_("IF") Then Throw New StandInException(3701, "Cannot drop the procedure '" & name & "', because it does not exist or you do not have permission.")
                    res.Add(New Result)
                End If
            Case "TRUNCATE"
                Exec("DELETE FROM " & Rewrite(toks.GetRange(2, toks.Count - 2)), pars, res, False)
            Case "BEGIN", "COMMIT", "ROLLBACK"
                If inProc Then Throw ControlFlow(first)
                Exec(first, Nothing, res, False)
            Case Else
                If Array.IndexOf(ControlWords, first) >= 0 Then Throw ControlFlow(first)
                Exec(Rewrite(toks), pars, res, first = "INSERT" OrElse first = "UPDATE" OrElse first = "DELETE")
        End Select
    End Sub

    Private Shared Function ToSqlite(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        ' Decimal and Single values go to SQLite as doubles, so digits beyond double precision are
        ' lost, where SQL Server keeps decimal values exact.
        If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return Convert.ToDouble(v)
        If TypeOf v Is Guid OrElse TypeOf v Is TimeSpan Then Return v.ToString()
        Return v
    End Function

    Private Function Command(sql As String, pars As Dictionary(Of String, Object)) As SqliteCommand
        Dim cmd As New SqliteCommand(sql, conn)
        If pars IsNot Nothing Then
            For Each kv In pars
                If Regex.IsMatch(sql, Regex.Escape(kv.Key) & "(?![\w@#$])") Then cmd.Parameters.Add(New SqliteParameter(kv.Key, ToSqlite(kv.Value)))
            Next
        End If
        Return cmd
    End Function

    Private Function Scalar(sql As String, pars As Dictionary(Of String, Object)) As Object
        Using cmd = Command(sql, pars)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Runs one SQLite statement; adds its result set or its count to res and returns the count.
    Private Function Exec(sql As String, pars As Dictionary(Of String, Object), res As List(Of Result), dml As Boolean) As Long
        Using cmd = Command(sql, pars), r = cmd.ExecuteReader()
            If r.FieldCount > 0 Then
                Dim rs As New Result With {.Cols = New List(Of Col)}
                Dim decl(r.FieldCount - 1) As String
                For i = 0 To r.FieldCount - 1
                    Try : decl(i) = r.GetDataTypeName(i) : Catch : decl(i) = "" : End Try
                Next
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    For i = 0 To row.Length - 1
                        Try
                            row(i) = r.GetValue(i)
                        Catch
                            Try : row(i) = r.GetString(i) : Catch : row(i) = DBNull.Value : End Try
                        End Try
                    Next
                    rs.Rows.Add(row)
                End While
                For i = 0 To decl.Length - 1
                    Dim c = ColFor(r.GetName(i), decl(i), rs.Rows, i)
                    rs.Cols.Add(c)
                    For Each row In rs.Rows : row(i) = ConvertTo(row(i), c.Kind) : Next
                Next
                rs.Count = rs.Rows.Count
                If res IsNot Nothing Then res.Add(rs)
                Return rs.Count
            End If
            r.Close()
            Dim n As Long = If(dml, r.RecordsAffected, -1)
            If res IsNot Nothing Then res.Add(New Result With {.Count = n})
            Return n
        End Using
    End Function

    Private Shared Function ColFor(name As String, decl As String, rows As List(Of Object()), i As Integer) As Col
        Dim c As New Col With {.Name = name}, t = If(decl, "").ToLowerInvariant(), p = t.IndexOf("("c)
        Dim b = If(p >= 0, t.Substring(0, p), t).Trim()
        Select Case b
            Case "tinyint" : c.Kind = "i1"
            Case "smallint" : c.Kind = "i2"
            Case "int", "integer", "mediumint" : c.Kind = "i4"
            Case "bigint" : c.Kind = "i8"
            Case "bit", "boolean" : c.Kind = "bit"
            Case "float", "real", "double" : c.Kind = "f8"
            Case "money", "smallmoney" : c.Kind = "dec" : c.Scale = 4
            Case "decimal", "numeric"
                c.Kind = "dec"
                Dim m = Regex.Match(t, ",\s*(\d+)")
                If m.Success Then c.Scale = Integer.Parse(m.Groups(1).Value)
            Case "datetime", "smalldatetime", "date", "datetime2", "datetimeoffset", "time" : c.Kind = "dt"
            Case "varbinary", "binary", "image", "blob", "rowversion", "timestamp" : c.Kind = "bin"
            Case "", "null"
                Dim v = rows.Find(Function(r) Not TypeOf r(i) Is DBNull)
                Dim o = If(v Is Nothing, Nothing, v(i))
                c.Kind = If(TypeOf o Is Long OrElse TypeOf o Is Integer OrElse TypeOf o Is Short OrElse TypeOf o Is Byte, "i4",
                         If(TypeOf o Is Double OrElse TypeOf o Is Single, "f8", If(TypeOf o Is Decimal, "dec", If(TypeOf o Is Boolean, "bit",
                         If(TypeOf o Is DateTime, "dt", If(TypeOf o Is Byte(), "bin", "str"))))))
                If c.Kind = "dec" Then c.Scale = 4
            Case Else : c.Kind = "str"
        End Select
        If c.Kind = "i4" AndAlso rows.Exists(Function(r) TypeOf r(i) Is Long AndAlso (CLng(r(i)) > Integer.MaxValue OrElse CLng(r(i)) < Integer.MinValue)) Then c.Kind = "i8"
        Return c
    End Function

    Private Shared Function ConvertTo(v As Object, kind As String) As Object
        If TypeOf v Is DBNull OrElse v Is Nothing Then Return DBNull.Value
        Try
            Select Case kind
                Case "str"
                    If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                    Return Convert.ToString(v, CultureInfo.InvariantCulture)
                Case "bin" : Return If(TypeOf v Is Byte(), v, Text.Encoding.UTF8.GetBytes(CStr(v)))
                Case "dt" : Return If(TypeOf v Is DateTime, v, DateTime.Parse(CStr(v), CultureInfo.InvariantCulture))
                Case "bit" : Return If(TypeOf v Is String, CStr(v) <> "0" AndAlso CStr(v).ToLower() <> "false", Convert.ToBoolean(v))
            End Select
            Dim ty = If(kind = "i1", GetType(Byte), If(kind = "i2", GetType(Short), If(kind = "i4", GetType(Integer),
                     If(kind = "i8", GetType(Long), If(kind = "f8", GetType(Double), GetType(Decimal))))))
            Return Convert.ChangeType(v, ty, CultureInfo.InvariantCulture)
        Catch
            ' A value that cannot be converted to the column's kind comes back as NULL. SQLite's
            ' loose typing lets such a value be stored, where SQL Server would have raised a
            ' conversion error when it was written.
            Return DBNull.Value
        End Try
    End Function

    ' ---- stored procedures ----
    Private Shared Function ProcStart(toks As List(Of Tok), ByRef name As String) As Integer
        Dim k = toks.FindIndex(Function(t) t.Is_("PROC", "PROCEDURE")) + 1
        name = toks(k).Val
        While k + 2 < toks.Count AndAlso toks(k + 1).Text = "." : k += 2 : name = toks(k).Val : End While
        Return k + 1
    End Function

    Private Sub CreateProc(s As Stmt, res As List(Of Result))
        Dim name As String = Nothing
        ProcStart(s.Toks, name)
        Dim exists = CLng(Scalar("SELECT count(*) FROM __procedures WHERE name = " & Quote(name), Nothing)) > 0
        Dim orAlter = s.Toks(1).Is_("OR"), def = s.Source
        If s.Toks(0).Is_("CREATE") AndAlso Not orAlter AndAlso exists Then Throw New StandInException(2714, "There is already an object named '" & name & "' in the database.")
        If s.Toks(0).Is_("ALTER") Then
            If Not exists Then Throw New StandInException(208, "Invalid object name '" & name & "'.")
            def = "CREATE" & def.Substring(5)
        End If
        Exec("INSERT OR REPLACE INTO __procedures (name, definition) VALUES (" & Quote(name) & ", " & Quote(def) & ")", Nothing, Nothing, True)
        res.Add(New Result)
    End Sub

    Private Sub RunProc(name As String, named As Dictionary(Of String, Object), positional As List(Of Object), res As List(Of Result))
        Dim args As New Dictionary(Of String, Object)
        For Each kv In named : args(If(kv.Key.StartsWith("@"), "", "@") & kv.Key.ToLowerInvariant()) = kv.Value : Next
        If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim sql = If(args.ContainsKey("@stmt"), args("@stmt"), If(positional.Count > 0, positional(0), ""))
            ' The @params declaration is discarded unread, so sp_executesql binds its arguments by
            ' name only and neither checks nor applies the declared types as SQL Server does.
            args.Remove("@stmt") : args.Remove("@params")
            RunList(Parse(CStr(sql)), args, res, False)
            Return
        End If
        Dim def = Scalar("SELECT definition FROM __procedures WHERE name = " & Quote(name), Nothing)
        If def Is Nothing OrElse TypeOf def Is DBNull Then Throw New StandInException(2812, "Could not find stored procedure '" & name & "'.")
        Dim toks = Tokenize(CStr(def)), k = ProcStart(toks, name), pars As New Dictionary(Of String, Object), pos = 0
        ' parameters: @p [AS] type [= default] [OUTPUT], up to the AS that starts the body
        While k < toks.Count AndAlso Not (toks(k).Is_("AS") AndAlso toks(k - 1).Kind <> "v"c)
            If toks(k).Kind = "v"c Then
                Dim p = toks(k).Text, e = k + 1, d = 0
                While e < toks.Count AndAlso Not (d = 0 AndAlso (toks(e).Text = "," OrElse (toks(e).Is_("AS") AndAlso toks(e - 1).Kind <> "v"c)))
                    If toks(e).Text = "(" Then d += 1
                    If toks(e).Text = ")" Then d -= 1
                    e += 1
                End While
                Dim eq = toks.FindIndex(k, e - k, Function(t) t.Text = "=")
                If args.ContainsKey(p) Then
                    pars(p) = args(p)
                ElseIf pos < positional.Count Then
                    pars(p) = positional(pos)
                ElseIf eq >= 0 Then
                    Dim dt = toks.GetRange(eq + 1, e - eq - 1)
                    dt.RemoveAll(Function(t) t.Is_("OUTPUT", "OUT", "READONLY") OrElse t.Text = ")")
                    pars(p) = Scalar("SELECT " & Rewrite(dt), Nothing)
                Else
                    Throw New StandInException(201, "Procedure or function '" & name & "' expects parameter '" & p & "', which was not supplied.")
                End If
                pos += 1 : k = e
            Else
                k += 1
            End If
        End While
        Dim i = 0, stmts = ParseTokens(toks.GetRange(k + 1, Math.Max(0, toks.Count - k - 1)), CStr(def))
        If stmts.Count = 1 AndAlso stmts(0).Kind = "block" Then stmts = stmts(0).Body
        For Each s In stmts
            If s.Kind <> "sql" OrElse Array.IndexOf(ControlWords, s.Toks(0).Up) >= 0 OrElse
               (s.Toks(0).Is_("SET", "SELECT") AndAlso s.Toks.Count > 2 AndAlso s.Toks(1).Kind = "v"c AndAlso s.Toks(2).Text = "=") Then
                Throw ControlFlow("procedure '" & name & "'")
            End If
        Next
        RunList(stmts, pars, res, True)
    End Sub
End Class
