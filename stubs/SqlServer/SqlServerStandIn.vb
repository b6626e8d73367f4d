' Stand-in for SQL Server, written for this project (not Microsoft code). SQL Server cannot be had
' here, so this TDS 7.4 listener on 127.0.0.1 answers Mono's System.Data.SqlClient unchanged; each
' database named at login (or by USE) is one SQLite file <data>/<db>.sqlite.
' Library use (tests):  Dim s As New SqlServerStandIn(folder) : s.Start(0) : ... s.Port ... : s.Stop()
'                       s.RunScript("dbname", "schema.sql")
' Program use:  mono SqlServerStandIn.exe --port N --data DIR [--db NAME] [--script F.sql]...
'   Scripts run once at start, before listening, split on GO lines like sqlcmd; each runs against
'   the database of the --db before it (default master) and USE db inside it switches. Then the
'   program stays running until killed.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class SqlServerStandIn
    Private listener As TcpListener
    Private ReadOnly clients As New List(Of TcpClient)
    Public ReadOnly Property DataFolder As String
    Public ReadOnly Property Port As Integer

    Public Sub New(dataFolder As String)
        Directory.CreateDirectory(dataFolder)
        _DataFolder = Path.GetFullPath(dataFolder)
    End Sub

    ' Listens on 127.0.0.1:port (0 = a free port, see Port); one thread per client connection.
    Public Sub Start(Optional port As Integer = 0)
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        listener = l : _Port = CType(l.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(Sub() AcceptLoop(l)) With {.IsBackground = True, .Name = "SqlServerStandIn"}
        t.Start()
    End Sub

    Private Sub AcceptLoop(l As TcpListener)
        Try
            Do
                Dim c = l.AcceptTcpClient()
                SyncLock clients : clients.Add(c) : End SyncLock
                Dim t As New Thread(Sub()
                                        Dim conn As New TdsConnection(c, DataFolder)
                                        conn.Run()
                                        SyncLock clients : clients.Remove(c) : End SyncLock
                                    End Sub) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
        End Try
    End Sub

    ' Stops listening and closes every open client connection.
    Public Sub [Stop]()
        If listener IsNot Nothing Then listener.Stop()
        listener = Nothing
        SyncLock clients
            For Each c In clients : c.Close() : Next
            clients.Clear()
        End SyncLock
    End Sub

    ' Runs a T-SQL script split on GO lines; throws on the first batch that fails.
    Public Sub RunScript(database As String, sqlFile As String)
        Using s As New Session(DataFolder, database)
            Dim batch As New StringBuilder, n = 0
            Dim lines As New List(Of String)(File.ReadAllLines(sqlFile)) From {"GO"}
            For Each line In lines
                If Not line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then batch.AppendLine(line) : Continue For
                n += 1
                For Each r In s.ExecuteBatch(batch.ToString(), Nothing)
                    If r.Err IsNot Nothing Then Throw New Exception(String.Format("{0}, batch {1}: {2}", sqlFile, n, r.Err))
                Next
                batch.Clear()
            Next
        End Using
    End Sub

    Public Shared Function Main(args As String()) As Integer
        Dim port = 14330, data = "data", db = "master", scripts As New List(Of String())
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = Integer.Parse(args(i + 1))
                Case "--data" : data = args(i + 1)
                Case "--db" : db = args(i + 1)
                Case "--script" : scripts.Add({db, args(i + 1)})
            End Select
        Next
        Dim server As New SqlServerStandIn(data)
        Try
            For Each s In scripts : server.RunScript(s(0), s(1)) : Next
            server.Start(port)
        Catch ex As Exception
            Console.Error.WriteLine("SqlServerStandIn: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:{0}, databases in {1}", server.Port, server.DataFolder)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function
End Class
