' Stand-ins for the maker's licence and products web services (see SoapStandIn.vb), as a program.
' Usage: mono MinetraServices.exe [licence port, default 8731] [products port, default 8732].
' Lorvavex.sys points at them with LicenseServiceUrl and ProductsServiceUrl. Enter stops them;
' with no input (stdin closed) they run until killed.
Module Program
    Sub Main(args As String())
        Dim licence As New LicenseServiceStandIn(), products As New ProductsServiceStandIn()
        licence.Start(If(args.Length > 0, CInt(args(0)), 8731))
        products.Start(If(args.Length > 1, CInt(args(1)), 8732))
        Console.WriteLine("LicenseServiceUrl={0}{1}ProductsServiceUrl={2}{1}Enter stops them.", licence.Url, vbLf, products.Url)
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        licence.Stop()
        products.Stop()
    End Sub
End Module
