' Declares a WCF service contract with one operation that takes a code and a license and returns a
' CLS_Email_Info. The operation is exposed in two forms, blocking and task-based.
Option Explicit On

Namespace MinetraConfig
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), System.ServiceModel.ServiceContractAttribute(ConfigurationName:="MinetraConfig.IService")> _
    Public Interface IService

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetEmail", ReplyAction:="http://tempuri.org/IService/GetEmailResponse")> _
        Function GetEmail(ByVal code As String, ByVal license As String) As CLS_Email_Info

        ''' <summary>
        ''' Uses the same Action and ReplyAction as GetEmail, so both forms send the same message on
        ''' the wire and differ only in how the caller waits for the reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetEmail", ReplyAction:="http://tempuri.org/IService/GetEmailResponse")> _
        Function GetEmailAsync(ByVal code As String, ByVal license As String) As System.Threading.Tasks.Task(Of CLS_Email_Info)

    End Interface
End Namespace
