' Stand-in for the maker's configuration service: runs ConfigService (see ConfigService.vb) as a
' program. Usage: mono MinetraConfigStandIn.exe <settings file> [port, default 8733]. Enter stops
' it; with no input (stdin closed) it runs until killed.
Module Program
    Sub Main(args As String())
        Dim service As New ConfigService(If(args.Length > 0, args(0), "MinetraConfig.settings"))
        service.Start(If(args.Length > 1, CInt(args(1)), 8733))
        Console.WriteLine("MinetraConfigStandIn: {0}. Enter stops it.", service.Address)
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        service.Stop()
    End Sub
End Module
