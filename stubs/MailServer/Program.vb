' Stand-in for the customer's mail server: runs SmtpSink (see SmtpSink.vb) as a program.
' Usage: mono MailServerStandIn.exe <mail folder> [port, default 2525]. Enter stops it; with no
' input (stdin closed) it runs until killed.
Module Program
    Sub Main(args As String())
        Dim sink As New SmtpSink(If(args.Length > 0, args(0), "mail"))
        sink.Start(If(args.Length > 1, CInt(args(1)), 2525))
        Console.WriteLine("MailServerStandIn: 127.0.0.1:{0}, messages to {1}. Enter stops it.", sink.Port, sink.Folder)
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        sink.Stop()
    End Sub
End Module
