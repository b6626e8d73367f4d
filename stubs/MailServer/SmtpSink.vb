' Stand-in for the customer's mail server, not a real one: an SMTP listener on 127.0.0.1 that
' accepts every sender and recipient without authentication or TLS and writes each message it
' receives, as sent (headers and MIME body), to <folder>/<n>.eml. Nothing is relayed.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class SmtpSink
    Private listener As TcpListener
    Private count As Integer
    Public ReadOnly Property Folder As String
    Public ReadOnly Property Port As Integer

    Public Sub New(folder As String)
        _Folder = Path.GetFullPath(folder)
        Directory.CreateDirectory(_Folder)
    End Sub

    ''' <summary>Listens on 127.0.0.1 at port (0: a free one, see Port).</summary>
    Public Sub Start(Optional port As Integer = 2525)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        _Port = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        Dim accept As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        accept.Start()
    End Sub

    Public Sub [Stop]()
        If listener IsNot Nothing Then listener.Stop()
        listener = Nothing
    End Sub

    Private Sub AcceptLoop()
        Try
            While listener IsNot Nothing
                Dim client = listener.AcceptTcpClient()
                Dim session As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                session.Start()
            End While
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Using connection As TcpClient = client, stream As NetworkStream = client.GetStream(), reader As New StreamReader(stream, Encoding.ASCII),
              writer As New StreamWriter(stream, Encoding.ASCII) With {.NewLine = vbCrLf, .AutoFlush = True}
            writer.WriteLine("220 127.0.0.1 SMTP stand-in")
            Dim line = reader.ReadLine()
            While line IsNot Nothing
                Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                Select Case verb
                    Case "EHLO", "HELO"
                        writer.WriteLine("250 127.0.0.1")
                    Case "DATA"
                        writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                        Dim message As New StringBuilder
                        line = reader.ReadLine()
                        While line IsNot Nothing AndAlso line <> "."
                            message.Append(If(line.StartsWith(".."), line.Substring(1), line)).Append(vbCrLf)
                            line = reader.ReadLine()
                        End While
                        File.WriteAllText(Path.Combine(Folder, Interlocked.Increment(count) & ".eml"), message.ToString())
                        writer.WriteLine("250 OK")
                    Case "QUIT"
                        writer.WriteLine("221 Bye")
                        Exit While
                    Case Else
                        writer.WriteLine("250 OK")
                End Select
                line = reader.ReadLine()
            End While
        End Using
    End Sub
End Class
