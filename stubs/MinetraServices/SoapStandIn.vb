' Base of the stand-ins for the maker's web services (not the real ones): an HTTP server on
' 127.0.0.1 that takes SOAP 1.1 requests (document/literal, wrapped, namespace
' http://tempuri.org/) one per connection, records the operation's name in Calls and answers
' what Answer gives as <Op>Result (text, or the fields of an XElement), or a SOAP fault with the
' message of the exception it throws.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security
Imports System.Text
Imports System.Threading

Public MustInherit Class SoapStandIn
    Private listener As TcpListener
    Public ReadOnly Property Port As Integer
    Public ReadOnly Calls As New List(Of String)
    ''' <summary>Milliseconds each answer waits (a slow service).</summary>
    Public Property Delay As Integer

    ''' <summary>The result's text, an XElement whose child elements are the result's fields, or Nothing for an operation that returns nothing.</summary>
    Protected MustOverride Function Answer(operation As String, parameters As Dictionary(Of String, String)) As Object

    ''' <summary>Port 0 takes a free one (see Port).</summary>
    Public Sub Start(Optional port As Integer = 0)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        _Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim l = listener
        Dim accept As New Thread(Sub()
                                     Try
                                         Do
                                             Dim client = l.AcceptTcpClient()
                                             ThreadPool.QueueUserWorkItem(Sub() Serve(client))
                                         Loop
                                     Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                                     End Try
                                 End Sub) With {.IsBackground = True}
        accept.Start()
    End Sub

    Public Sub [Stop]()
        If listener IsNot Nothing Then listener.Stop()
        listener = Nothing
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return String.Format("http://127.0.0.1:{0}/{1}.asmx", Port, Me.GetType().Name.Replace("StandIn", ""))
        End Get
    End Property

    Private Sub Serve(client As TcpClient)
        Try
            Dim s = client.GetStream()
            Dim head As New StringBuilder
            Do Until head.ToString().EndsWith(vbCrLf & vbCrLf)
                Dim b = s.ReadByte()
                If b < 0 Then Return
                head.Append(ChrW(b))
            Loop
            Dim length = 0
            For Each line In head.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                If line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then length = CInt(line.Substring(15).Trim())
                If line.StartsWith("Expect: 100-continue", StringComparison.OrdinalIgnoreCase) Then Send(s, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            Next
            Dim body(length - 1) As Byte, got = 0
            Do While got < length
                Dim n = s.Read(body, got, length - got)
                If n <= 0 Then Return
                got += n
            Loop
            Dim op = XElement.Parse(Encoding.UTF8.GetString(body)).Elements().First(Function(e) e.Name.LocalName = "Body").Elements().First()
            SyncLock Calls
                Calls.Add(op.Name.LocalName)
            End SyncLock
            Thread.Sleep(Delay)
            Dim xml As String, status = "200 OK"
            Try
                Dim result = Answer(op.Name.LocalName, op.Elements().ToDictionary(Function(e) e.Name.LocalName, Function(e) e.Value))
                xml = String.Format("<{0}Response xmlns=""http://tempuri.org/"">{1}</{0}Response>", op.Name.LocalName,
                                    If(result Is Nothing, "", String.Format("<{0}Result>{1}</{0}Result>", op.Name.LocalName,
                                       If(TypeOf result Is XElement, String.Concat(CType(result, XElement).Elements()), SecurityElement.Escape(CStr(result))))))
            Catch ex As Exception
                status = "500 Internal Server Error"
                xml = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
            End Try
            Dim answerBody = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                                                    xml & "</soap:Body></soap:Envelope>")
            Send(s, String.Format("HTTP/1.1 {0}{2}Content-Type: text/xml; charset=utf-8{2}Content-Length: {1}{2}Connection: close{2}{2}", status, answerBody.Length, vbCrLf))
            s.Write(answerBody, 0, answerBody.Length)
            s.Flush()
        Catch ex As Exception
            Console.Error.WriteLine("{0}: {1}", Me.GetType().Name, ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    Private Shared Sub Send(s As Stream, text As String)
        s.Write(Encoding.ASCII.GetBytes(text), 0, text.Length)
    End Sub
End Class
