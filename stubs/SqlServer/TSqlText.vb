' Stand-in for SQL Server, written for this project (not Microsoft code): the T-SQL text side.
' Splits a T-SQL batch into statements (T-SQL needs no semicolons: a statement also ends where
' the next one's first keyword starts), reads IF/ELSE and BEGIN/END, and rewrites the T-SQL
' forms LORVAVEX sends into SQLite: getdate(), TOP n, ISNULL, LEN, SCOPE_IDENTITY()/@@IDENTITY,
' IDENTITY(1,1), DELETE/INSERT without FROM/INTO, [dbo]. and ON [PRIMARY], OBJECT_ID,
' OBJECT_DEFINITION, INFORMATION_SCHEMA.TABLES/COLUMNS, CONVERT/CAST, N'..' literals, (max);
' text columns of the tables it creates compare with trailing blanks ignored.
Imports System.Collections.Generic
Imports System.Text

Friend Class Tok
    Public Kind As Char      ' w word, v @variable, s string, q quoted identifier, n number, p punctuation
    Public Text As String    ' as written for SQLite
    Public Up As String      ' upper-case value (words, identifiers, punctuation)
    Public Val As String     ' raw value: string contents, identifier name, word
    Public Pos As Integer    ' offset in the batch text
    Public Function Is_(ParamArray words As String()) As Boolean
        Return Kind <> "s"c AndAlso Array.IndexOf(words, Up) >= 0
    End Function
End Class

Friend Class Stmt
    Public Kind As String            ' sql, if, block, proc
    Public Toks As List(Of Tok)      ' sql: the statement; if: the condition; proc: the rest of the batch
    Public Body As New List(Of Stmt) ' block: statements; if: then, else (or Nothing)
    Public Source As String          ' proc: the text from CREATE/ALTER on
End Class

Friend Module TSqlText
    Private ReadOnly StartWords As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "TRUNCATE",
        "IF", "ELSE", "SET", "USE", "BACKUP", "EXEC", "EXECUTE", "DECLARE", "BEGIN", "END", "WHILE", "PRINT", "COMMIT",
        "ROLLBACK", "RETURN", "GRANT", "FETCH", "OPEN", "CLOSE", "DEALLOCATE", "GOTO", "BREAK", "CONTINUE"}
    Private ReadOnly GlueAfter As String() = {"ON", "UNION", "ALL", "EXCEPT", "INTERSECT", "TABLE", "VIEW", "PROC", "PROCEDURE",
        "INDEX", "EXISTS", "NOT", "AND", "OR", "AS", "FOR", "(", "INTO", "DISTINCT"}

    Public Function Tokenize(sql As String) As List(Of Tok)
        Dim l As New List(Of Tok), i As Integer = 0, n As Integer = sql.Length
        While i < n
            Dim c As Char = sql(i), st As Integer = i
            Dim nx As Char = If(i + 1 < n, sql(i + 1), ChrW(0))
            If Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            ElseIf c = "-"c AndAlso nx = "-"c Then
                While i < n AndAlso sql(i) <> vbLf : i += 1 : End While
                Continue While
            ElseIf c = "/"c AndAlso nx = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2) : Continue While
            End If
            Dim t As New Tok With {.Pos = st}
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder : i += 1
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                i += 1
                t.Kind = "s"c : t.Val = sb.ToString() : t.Text = Quote(t.Val) : t.Up = ""
            ElseIf c = "["c OrElse c = """"c Then
                Dim close As Char = If(c = "["c, "]"c, """"c), sb As New StringBuilder : i += 1
                While i < n
                    If sql(i) = close Then
                        If i + 1 < n AndAlso sql(i + 1) = close Then sb.Append(close) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                i += 1
                t.Kind = "q"c : t.Val = sb.ToString() : t.Up = t.Val.ToUpperInvariant()
                t.Text = """" & t.Val.Replace("""", """""") & """"
            ElseIf c = "0"c AndAlso (nx = "x"c OrElse nx = "X"c) Then
                i += 2
                While i < n AndAlso Uri.IsHexDigit(sql(i)) : i += 1 : End While
                Dim hex = sql.Substring(st + 2, i - st - 2)
                t.Kind = "n"c : t.Val = hex : t.Up = "" : t.Text = "X'" & If(hex.Length Mod 2 = 1, "0", "") & hex & "'"
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) Then
                    i += 1
                    If i < n AndAlso (sql(i) = "+"c OrElse sql(i) = "-"c) Then i += 1
                    While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                End If
                t.Kind = "n"c : t.Text = sql.Substring(st, i - st) : t.Val = t.Text : t.Up = ""
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c Then
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".IndexOf(sql(i)) >= 0) : i += 1 : End While
                t.Val = sql.Substring(st, i - st) : t.Up = t.Val.ToUpperInvariant()
                t.Kind = If(c = "@"c, "v"c, "w"c) : t.Text = If(c = "@"c, t.Val.ToLowerInvariant(), t.Val)
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                i += If(Array.IndexOf({"<>", "!=", ">=", "<=", "!<", "!>", "||"}, two) >= 0, 2, 1)
                t.Kind = "p"c : t.Text = sql.Substring(st, i - st) : t.Val = t.Text : t.Up = t.Text
            End If
            l.Add(t)
        End While
        Return l
    End Function

    Public Function Quote(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ' ---- statements ----
    Public Function Parse(sql As String) As List(Of Stmt)
        Dim toks = Tokenize(sql), i As Integer = 0
        Return ParseList(toks, i, sql, False)
    End Function

    Public Function ParseTokens(toks As List(Of Tok), sql As String) As List(Of Stmt)
        Dim i As Integer = 0
        Return ParseList(toks, i, sql, False)
    End Function

    Private Function ParseList(toks As List(Of Tok), ByRef i As Integer, sql As String, untilEnd As Boolean) As List(Of Stmt)
        Dim l As New List(Of Stmt)
        While i < toks.Count
            If toks(i).Text = ";" Then i += 1 : Continue While
            If untilEnd AndAlso toks(i).Is_("END") Then i += 1 : Exit While
            l.Add(ParseOne(toks, i, sql))
        End While
        Return l
    End Function

    Private Function ParseOne(toks As List(Of Tok), ByRef i As Integer, sql As String) As Stmt
        Dim t = toks(i), nxt = If(i + 1 < toks.Count, toks(i + 1), Nothing)
        If t.Is_("IF") Then
            i += 1
            Dim s As New Stmt With {.Kind = "if", .Toks = ReadStatement(toks, i, "IF")}
            If i >= toks.Count Then Throw New Exception("Incorrect syntax near 'IF'.")
            s.Body.Add(ParseOne(toks, i, sql))
            Dim j = i
            While j < toks.Count AndAlso toks(j).Text = ";" : j += 1 : End While
            If j < toks.Count AndAlso toks(j).Is_("ELSE") Then
                i = j + 1 : s.Body.Add(ParseOne(toks, i, sql))
            Else
                s.Body.Add(Nothing)
            End If
            Return s
        ElseIf t.Is_("BEGIN") AndAlso (nxt Is Nothing OrElse Not nxt.Is_("TRAN", "TRANSACTION", "TRY", "CATCH", "DISTRIBUTED")) Then
            i += 1
            Return New Stmt With {.Kind = "block", .Body = ParseList(toks, i, sql, True)}
        ElseIf t.Is_("CREATE", "ALTER") AndAlso IsProc(toks, i) Then
            Dim s As New Stmt With {.Kind = "proc", .Toks = toks.GetRange(i, toks.Count - i), .Source = sql.Substring(t.Pos)}
            i = toks.Count
            Return s
        End If
        i += 1
        Dim r = ReadStatement(toks, i, t.Up)
        r.Insert(0, t)
        Return New Stmt With {.Kind = "sql", .Toks = r}
    End Function

    Private Function IsProc(toks As List(Of Tok), i As Integer) As Boolean
        If i + 1 < toks.Count AndAlso toks(i + 1).Is_("OR") Then i += 2
        Return i + 1 < toks.Count AndAlso toks(i + 1).Is_("PROC", "PROCEDURE")
    End Function

    ' Reads tokens from i up to the end of the statement whose first keyword is first.
    Private Function ReadStatement(toks As List(Of Tok), ByRef i As Integer, first As String) As List(Of Tok)
        Dim r As New List(Of Tok), depth = 0, cases = 0, seenSet = False, seenSelect = (first = "SELECT"), seenValues = False
        While i < toks.Count
            Dim t = toks(i)
            If t.Kind = "p"c Then
                If t.Text = "(" Then depth += 1
                If t.Text = ")" Then depth -= 1
                If t.Text = ";" AndAlso depth <= 0 Then Exit While
            ElseIf t.Kind = "w"c AndAlso depth <= 0 Then
                If t.Up = "CASE" Then cases += 1
                If t.Up = "END" AndAlso cases > 0 Then
                    cases -= 1
                ElseIf cases = 0 AndAlso Array.IndexOf(StartWords, t.Up) >= 0 Then
                    Dim prev = If(r.Count > 0, r(r.Count - 1).Up, first)
                    Dim glue = Array.IndexOf(GlueAfter, prev) >= 0 OrElse
                        (t.Up = "SELECT" AndAlso first = "INSERT" AndAlso Not seenValues AndAlso Not seenSelect) OrElse
                        (t.Up = "SET" AndAlso first = "UPDATE" AndAlso Not seenSet)
                    If Not glue Then Exit While
                End If
                If t.Up = "SET" Then seenSet = True
                If t.Up = "SELECT" Then seenSelect = True
                If t.Up = "VALUES" Then seenValues = True
            End If
            r.Add(t) : i += 1
        End While
        Return r
    End Function

    ' ---- rewriting one statement into SQLite ----
    Public Function Rewrite(toks As List(Of Tok)) As String
        If toks.Count > 2 AndAlso toks(0).Is_("CREATE") AndAlso toks(1).Is_("TABLE") Then toks = FixCreateTable(toks)
        If toks.Count > 2 AndAlso toks(0).Is_("ALTER") AndAlso toks(1).Is_("TABLE") Then
            toks = New List(Of Tok)(toks)
            Dim typeAt = toks.FindIndex(Function(x) x.Is_("ADD")) + 2
            BareType(toks, typeAt)
            TextCollation(toks, typeAt)
        End If
        Dim o As New List(Of String)
        Emit(toks, 0, toks.Count, o)
        Return String.Join(" ", o)
    End Function

    Private Function Match(toks As List(Of Tok), open As Integer) As Integer
        Dim d = 0
        For k = open To toks.Count - 1
            If toks(k).Text = "(" AndAlso toks(k).Kind = "p"c Then d += 1
            If toks(k).Text = ")" AndAlso toks(k).Kind = "p"c Then d -= 1 : If d = 0 Then Return k
        Next
        Return toks.Count - 1
    End Function

    ' The tokens between the parentheses at open and close, split on top-level commas.
    Private Function Args(toks As List(Of Tok), open As Integer, close As Integer) As List(Of List(Of Tok))
        Dim l As New List(Of List(Of Tok)) From {New List(Of Tok)}, d = 0
        For k = open + 1 To close - 1
            Dim t = toks(k)
            If t.Kind = "p"c AndAlso t.Text = "(" Then d += 1
            If t.Kind = "p"c AndAlso t.Text = ")" Then d -= 1
            If t.Kind = "p"c AndAlso t.Text = "," AndAlso d = 0 Then l.Add(New List(Of Tok)) Else l(l.Count - 1).Add(t)
        Next
        Return l
    End Function

    Private Function Sub_(toks As List(Of Tok)) As String
        Dim o As New List(Of String)
        Emit(toks, 0, toks.Count, o)
        Return String.Join(" ", o)
    End Function

    Private Function ObjName(a As List(Of Tok)) As String
        If a.Count = 1 AndAlso a(0).Kind = "s"c Then
            Dim nm = a(0).Val.Replace("[", "").Replace("]", "")
            If nm.ToLowerInvariant().StartsWith("dbo.") Then nm = nm.Substring(4)
            Return Quote(nm)
        End If
        Return "(" & Sub_(a) & ")"
    End Function

    Private Function CastTo(expr As String, typ As List(Of Tok)) As String
        Dim b = If(typ.Count > 0, typ(0).Up, "")
        If b.Contains("DATE") OrElse b = "TIME" Then Return "(" & expr & ")"
        If b.Contains("CHAR") OrElse b.Contains("TEXT") Then Return "CAST(" & expr & " AS TEXT)"
        Return "CAST(" & expr & " AS " & Sub_(typ) & ")"
    End Function

    Private Sub Emit(toks As List(Of Tok), a As Integer, b As Integer, o As List(Of String))
        Dim limits As New Dictionary(Of Integer, String), depth = 0, k = a
        While k < b
            Dim t = toks(k), nx = If(k + 1 < b, toks(k + 1), Nothing), nxUp = If(nx Is Nothing, "", nx.Up)
            Dim call_ = nxUp = "(" AndAlso t.Kind = "w"c
            If t.Kind = "p"c AndAlso t.Text = "(" Then
                depth += 1
            ElseIf t.Kind = "p"c AndAlso t.Text = ")" Then
                If limits.ContainsKey(depth) Then o.Add("LIMIT " & limits(depth)) : limits.Remove(depth)
                depth -= 1
            End If
            If (t.Kind = "w"c OrElse t.Kind = "q"c) AndAlso t.Up = "DBO" AndAlso nxUp = "." Then
                k += 2 : Continue While
            End If
            If t.Kind = "v"c Then
                Select Case t.Up
                    ' @@VERSION below is a fixed string, unlike SQL Server, which reports its own
                    ' product, version and platform there.
                    Case "@@IDENTITY" : o.Add("last_insert_rowid()")
                    Case "@@ROWCOUNT" : o.Add("changes()")
                    Case "@@VERSION" : o.Add("'SQL Server stand-in (SQLite)'")
                    Case Else : o.Add(t.Text)
                End Select
                k += 1 : Continue While
            End If
            If t.Kind <> "w"c Then
                o.Add(t.Text)
                k += 1 : Continue While
            End If
            Select Case t.Up
                Case "MAX"
                    o.Add(If(k > 1 AndAlso toks(k - 1).Text = "(" AndAlso toks(k - 2).Up.Contains("VAR") AndAlso nxUp = ")", "-1", t.Text))
                Case "TOP"
                    If o.Count > 0 AndAlso Array.IndexOf({"SELECT", "DISTINCT", "ALL"}, o(o.Count - 1).ToUpperInvariant()) >= 0 Then
                        If nxUp = "(" Then
                            Dim c = Match(toks, k + 1)
                            limits(depth) = "(" & Sub_(toks.GetRange(k + 2, c - k - 2)) & ")" : k = c
                        Else
                            limits(depth) = nx.Text : k += 1
                        End If
                        ' PERCENT is dropped, so TOP 10 PERCENT gives LIMIT 10 (ten rows), unlike
                        ' SQL Server, which returns ten percent of the rows.
                        If k + 1 < b AndAlso toks(k + 1).Up = "PERCENT" Then k += 1
                    Else
                        o.Add(t.Text)
                    End If
                Case "ON", "TEXTIMAGE_ON"
                    If nxUp = "PRIMARY" AndAlso (k + 2 >= b OrElse toks(k + 2).Up <> "KEY") Then k += 1 Else o.Add(t.Text)
                Case "CLUSTERED", "NONCLUSTERED"
                Case "WITH"
                    If nxUp = "(" Then k = Match(toks, k + 1) Else o.Add(t.Text)
                Case "DELETE", "INSERT"
                    o.Add(t.Text)
                    If k = 0 AndAlso nxUp <> "FROM" AndAlso nxUp <> "INTO" Then o.Add(If(t.Up = "DELETE", "FROM", "INTO"))
                Case Else
                    If Not call_ Then
                        o.Add(t.Text)
                    Else
                        Dim c = Match(toks, k + 1), ar = Args(toks, k + 1, c), done = True
                        Select Case t.Up
                            Case "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP" : o.Add("strftime('%Y-%m-%d %H:%M:%f','now','localtime')")
                            Case "GETUTCDATE" : o.Add("strftime('%Y-%m-%d %H:%M:%f','now')")
                            Case "SCOPE_IDENTITY" : o.Add("last_insert_rowid()")
                            Case "ISNULL" : o.Add("IFNULL(" & Sub_(ar(0)) & "," & Sub_(ar(1)) & ")")
                            ' LEN and DATALENGTH both become SQLite LENGTH, which counts
                            ' characters including trailing blanks, unlike SQL Server, where LEN
                            ' ignores trailing blanks and DATALENGTH counts bytes (two per
                            ' character for nvarchar).
                            Case "LEN", "DATALENGTH" : o.Add("LENGTH(" & Sub_(ar(0)) & ")")
                            Case "SUBSTRING" : o.Add("substr(" & String.Join(",", ar.ConvertAll(AddressOf Sub_)) & ")")
                            ' A third argument (the start position) is not used here, unlike SQL
                            ' Server's CHARINDEX, which begins its search there.
                            Case "CHARINDEX" : o.Add("instr(" & Sub_(ar(1)) & "," & Sub_(ar(0)) & ")")
                            ' A second argument (the object type) is not used here, unlike SQL
                            ' Server's OBJECT_ID, which gives NULL when the object is not of that
                            ' type.
                            Case "OBJECT_ID" : o.Add("(SELECT id FROM temp.__objects WHERE name = " & ObjName(ar(0)) & " COLLATE NOCASE)")
                            Case "OBJECT_DEFINITION" : o.Add("(SELECT definition FROM temp.__objects WHERE id = (" & Sub_(ar(0)) & "))")
                            ' The style argument of CONVERT is not used, and CastTo leaves a date
                            ' or time target as the bare expression, unlike SQL Server, which
                            ' formats by style and converts to the date type.
                            Case "CONVERT" : o.Add(CastTo(Sub_(ar(1)), ar(0)))
                            Case "CAST"
                                Dim asAt = ar(0).FindLastIndex(Function(x) x.Is_("AS"))
                                o.Add(CastTo(Sub_(ar(0).GetRange(0, asAt)), ar(0).GetRange(asAt + 1, ar(0).Count - asAt - 1)))
                            Case Else : done = False
                        End Select
                        If done Then k = c Else o.Add(t.Text)
                    End If
            End Select
            If t.Up = "INFORMATION_SCHEMA" AndAlso nxUp = "." AndAlso k + 2 < b Then
                o(o.Count - 1) = "INFORMATION_SCHEMA_" & toks(k + 2).Up : k += 2
            End If
            k += 1
        End While
        If limits.ContainsKey(0) Then o.Add("LIMIT " & limits(0))
    End Sub

    Private Function Word(s As String) As Tok
        Return New Tok With {.Kind = "w"c, .Text = s, .Up = s.ToUpperInvariant(), .Val = s}
    End Function

    ' A bracketed type name ([int], [varchar](50)) is written bare, so SQLite keeps its length.
    Private Sub BareType(l As List(Of Tok), k As Integer)
        If k < l.Count AndAlso l(k).Kind = "q"c AndAlso Text.RegularExpressions.Regex.IsMatch(l(k).Val, "^[A-Za-z]\w*$") Then l(k) = Word(l(k).Val)
    End Sub

    ' A text column compares as on SQL Server, trailing blanks ignored: SQLite's RTRIM collation
    ' after its type and length.
    Private Sub TextCollation(l As List(Of Tok), k As Integer)
        If k < 1 OrElse k >= l.Count OrElse Array.IndexOf({"CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT"}, l(k).Up) < 0 Then Return
        If k + 1 < l.Count AndAlso l(k + 1).Text = "(" Then k = Match(l, k + 1)
        l.InsertRange(k + 1, {Word("COLLATE"), Word("RTRIM")})
    End Sub

    ' CREATE TABLE: an IDENTITY column becomes INTEGER PRIMARY KEY AUTOINCREMENT, and then the
    ' table's own PRIMARY KEY constraint goes.
    Private Function FixCreateTable(toks As List(Of Tok)) As List(Of Tok)
        Dim open = toks.FindIndex(Function(x) x.Text = "(" AndAlso x.Kind = "p"c)
        If open < 0 Then Return toks
        Dim close = Match(toks, open), cols = Args(toks, open, close)
        Dim ident = cols.Exists(Function(c) c.Exists(Function(x) x.Is_("IDENTITY")))
        Dim r = toks.GetRange(0, open + 1)
        For Each c In cols
            If c.Count = 0 Then Continue For
            Dim constraint = c(0).Is_("PRIMARY", "CONSTRAINT", "UNIQUE", "FOREIGN", "CHECK")
            If ident AndAlso (c(0).Is_("PRIMARY") OrElse (c(0).Is_("CONSTRAINT") AndAlso c.Count > 2 AndAlso c(2).Is_("PRIMARY"))) Then Continue For
            If r.Count > open + 1 Then r.Add(New Tok With {.Kind = "p"c, .Text = ",", .Up = ",", .Val = ","})
            If c.Exists(Function(x) x.Is_("IDENTITY")) Then
                r.Add(c(0))
                For Each w In {"INTEGER", "PRIMARY", "KEY", "AUTOINCREMENT"} : r.Add(Word(w)) : Next
            Else
                If Not constraint Then BareType(c, 1) : TextCollation(c, 1)
                r.AddRange(c)
            End If
        Next
        r.AddRange(toks.GetRange(close, toks.Count - close))
        Return r
    End Function
End Module
