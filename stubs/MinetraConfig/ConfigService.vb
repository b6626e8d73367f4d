' Stand-in for the maker's configuration service (the program's MinetraConfig.IService), not the
' real one: a WCF service with the same contract on the wire (BasicHttpBinding, SOAP action
' http://tempuri.org/IService/GetEmail) at http://127.0.0.1:<port>/MinetraConfig. GetEmail answers
' any project code and licence with the mail settings of its own settings file, Key=Value lines:
' Host, Port, EnableSsl, UserName, Password, FromAddress.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization
Imports System.ServiceModel

<ServiceContract(Name:="IService", [Namespace]:="http://tempuri.org/")>
Public Interface IConfigService
    <OperationContract(Action:="http://tempuri.org/IService/GetEmail", ReplyAction:="http://tempuri.org/IService/GetEmailResponse")>
    Function GetEmail(code As String, license As String) As EmailSettings
End Interface

<DataContract(Name:="CLS_Email_Info", [Namespace]:="http://schemas.datacontract.org/2004/07/MinetraConfig")>
Public Class EmailSettings
    <DataMember> Public Property Host As String
    <DataMember> Public Property Port As Integer
    <DataMember> Public Property EnableSsl As Boolean
    <DataMember> Public Property UserName As String
    <DataMember> Public Property Password As String
    <DataMember> Public Property FromAddress As String
End Class

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class ConfigService
    Implements IConfigService

    Private ReadOnly settingsFile As String
    Private host As ServiceHost
    Public ReadOnly Property Address As String

    Public Sub New(settingsFile As String)
        Me.settingsFile = Path.GetFullPath(settingsFile)
    End Sub

    ''' <summary>Opens the service on 127.0.0.1 at port (0: a free one).</summary>
    Public Sub Start(Optional port As Integer = 8733)
        If port = 0 Then
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            port = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
        End If
        _Address = String.Format("http://127.0.0.1:{0}/MinetraConfig", port)
        host = New ServiceHost(Me)
        host.AddServiceEndpoint(GetType(IConfigService), New BasicHttpBinding(), Address)
        host.Open()
    End Sub

    Public Sub [Stop]()
        If host IsNot Nothing Then host.Close()
        host = Nothing
    End Sub

    Public Function GetEmail(code As String, license As String) As EmailSettings Implements IConfigService.GetEmail
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each line In File.ReadAllLines(settingsFile).Where(Function(l) l.Contains("="))
            values(line.Substring(0, line.IndexOf("="c)).Trim()) = line.Substring(line.IndexOf("="c) + 1).Trim()
        Next
        Dim value = Function(key As String) If(values.ContainsKey(key), values(key), "")
        Return New EmailSettings With {.Host = value("Host"), .Port = If(value("Port") = "", 25, CInt(value("Port"))), .EnableSsl = value("EnableSsl").ToLower() = "true",
                                       .UserName = value("UserName"), .Password = value("Password"), .FromAddress = value("FromAddress")}
    End Function
End Class
