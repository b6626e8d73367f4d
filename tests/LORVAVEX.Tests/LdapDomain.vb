Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Test fixture: the domain stand-in corp.example, Debian's slapd on 127.0.0.1 at a free port, in a
''' folder of its own loaded from stubs/AccountManagement/Domain, and the setting LORVAVEX_DOMAINS
''' of the AccountManagement stand-in pointing at it (current user alopez). Dispose stops slapd.
''' </summary>
Public Class LdapDomain
    Implements IDisposable

    ''' <summary>
    ''' Unique per instance; holds the database, config, schema, pid file and domains.txt, and
    ''' Dispose deletes all of it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "slapd" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Server As String

    Public Sub New()
        Dim source = Path.Combine(Path.GetDirectoryName(GetType(LdapDomain).Assembly.Location), "Domain")
        Directory.CreateDirectory(Path.Combine(Folder, "db"))
        File.Copy(Path.Combine(source, "ad.schema"), Path.Combine(Folder, "ad.schema"))
        Dim conf = Path.Combine(Folder, "slapd.conf")
        ' Each @DIR@ in the template becomes Folder, so the config points at this instance's
        ' files.
        File.WriteAllText(conf, File.ReadAllText(Path.Combine(source, "slapd.conf")).Replace("@DIR@", Folder))
        ' Loads corp.ldif offline before the server starts; a nonzero exit throws and aborts the
        ' fixture.
        Run("/usr/sbin/slapadd", $"-q -f ""{conf}"" -l ""{Path.Combine(source, "corp.ldif")}""")
        Server = "127.0.0.1:" & FreePort()
        ' slapd detaches into the background by default, so Run returns once the launcher exits;
        ' Dispose therefore finds the server through slapd.pid.
        Run("/usr/sbin/slapd", $"-f ""{conf}"" -h ldap://{Server}/")
        ' Up to 50 tries 100 ms apart, about 5 s; if no connect succeeds, the constructor goes on
        ' regardless.
        For i = 1 To 50
            Try
                ' The port is split back out of Server, e.g. a Server ending in ":38911" gives
                ' 38911.
                Using c As New TcpClient("127.0.0.1", CInt(Server.Split(":"c)(1)))
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Dim settings = Path.Combine(Folder, "domains.txt")
        File.WriteAllLines(settings, {$"corp.example={Server}/dc=corp,dc=example|cn=admin,dc=corp,dc=example|secret", "CurrentDomain=corp.example", "CurrentUser=alopez"})
        ' Process-wide: every test in this process sees these settings until Dispose clears them.
        Environment.SetEnvironmentVariable("LORVAVEX_DOMAINS", settings)
    End Sub

    ''' <summary>
    ''' Port 0 lets the OS choose an unused port; stopping the listener frees it for the caller.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Shared Sub Run(program As String, arguments As String)
        Using p = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException($"{program} {arguments}: {p.ExitCode}")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("LORVAVEX_DOMAINS", Nothing)
        Dim pidFile = Path.Combine(Folder, "slapd.pid")
        If File.Exists(pidFile) Then
            Using p = Process.GetProcessById(CInt(File.ReadAllText(pidFile).Trim()))
                p.Kill()
                ' Waits up to 5 s so the folder isn't deleted under a running server.
                p.WaitForExit(5000)
            End Using
        End If
        Directory.Delete(Folder, True)
    End Sub

End Class
