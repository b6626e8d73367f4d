' Stand-in for the maker's update site: runs Server (see Server.vb) as a program.
' Usage: mono UpdateServer.exe <data folder> [port, default 443]. Enter stops it; with no
' input (stdin closed) it runs until killed.
Module Program
    Sub Main(args As String())
        Dim site As New Server()
        site.Start(If(args.Length > 0, args(0), "."), If(args.Length > 1, CInt(args(1)), 443))
        Console.WriteLine("UpdateServer: serving {0} on 127.0.0.1. Enter stops it.", site.DataFolder)
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        site.Stop()
    End Sub
End Module
