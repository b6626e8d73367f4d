' Stand-in for the maker's update site (https://updates.example), not the real one: an HTTPS
' server on 127.0.0.1 that answers GET /a/b with the file <data folder>/a/b (else 404), one
' request per connection, under a throwaway self-signed certificate that openssl makes at start.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

''' <summary>
''' Start resolves the data folder and makes the certificate before it opens the loopback listener.
''' A background thread then accepts clients and hands each one to the thread pool, where Serve
''' answers it and closes it. Stop closes the listener, which ends the accept loop through one of
''' the exceptions it catches. A failing connection only writes a line to stderr.
''' </summary>
Public Class Server
    Private listener As TcpListener
    Public ReadOnly Property DataFolder As String
    Public ReadOnly Property Certificate As X509Certificate2

    Public Sub Start(dataFolder As String, Optional port As Integer = 443)
        _DataFolder = Path.GetFullPath(dataFolder)
        _Certificate = MakeCertificate()
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim accept As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        accept.Start()
    End Sub

    Public Sub [Stop]()
        If listener IsNot Nothing Then listener.Stop()
        listener = Nothing
    End Sub

    Private Sub AcceptLoop()
        Dim l = listener
        Try
            Do
                Dim client = l.AcceptTcpClient()
                ThreadPool.QueueUserWorkItem(Sub() Serve(client))
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
            ' stopped
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using ssl As New SslStream(client.GetStream(), False)
                ssl.AuthenticateAsServer(Certificate, False, SslProtocols.Tls12, False)
                Dim reader As New StreamReader(ssl, Encoding.ASCII, False, 4096, True)
                Dim target = reader.ReadLine().Split(" "c)(1).Split("?"c)(0)
                Do While reader.ReadLine() <> ""
                Loop
                Dim file = Path.GetFullPath(Path.Combine(DataFolder, Uri.UnescapeDataString(target).TrimStart("/"c)))
                Dim found = file.StartsWith(DataFolder) AndAlso IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), Encoding.ASCII.GetBytes("Not found"))
                Dim head = String.Format("HTTP/1.1 {0}{3}Content-Type: {1}{3}Content-Length: {2}{3}Connection: close{3}{3}",
                    If(found, "200 OK", "404 Not Found"), If(found, "application/octet-stream", "text/plain"), body.Length, vbCrLf)
                ssl.Write(Encoding.ASCII.GetBytes(head), 0, head.Length)
                ssl.Write(body, 0, body.Length)
                ssl.Flush()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("UpdateServer: " & ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    ' A key and certificate for CN=updates.example, packed as PKCS#12 with the SHA1/3DES scheme
    ' that Mono reads.
    Private Shared Function MakeCertificate() As X509Certificate2
        Dim dir = Path.Combine(Path.GetTempPath(), "updateserver-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            OpenSsl(dir, "req -x509 -newkey rsa:2048 -nodes -keyout key.pem -out cert.pem -days 2 -subj /CN=updates.example")
            OpenSsl(dir, "pkcs12 -export -in cert.pem -inkey key.pem -out cert.pfx -passout pass:x -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1")
            Return New X509Certificate2(Path.Combine(dir, "cert.pfx"), "x")
        Finally
            Directory.Delete(dir, True)
        End Try
    End Function

    Private Shared Sub OpenSsl(dir As String, args As String)
        Dim info As New ProcessStartInfo("openssl", args) With {
            .WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardError = True}
        Using p = Process.Start(info)
            Dim err = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & args.Split(" "c)(0) & ": " & err)
        End Using
    End Sub
End Class
