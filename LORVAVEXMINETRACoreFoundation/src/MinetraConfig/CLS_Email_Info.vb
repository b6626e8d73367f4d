
Namespace MinetraConfig
    ''' <summary>
    ''' Mail settings that the configuration service answers for a project and licence: the SMTP
    ''' server, its port and security, the account and the sender's address.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="CLS_Email_Info", [Namespace]:="http://schemas.datacontract.org/2004/07/MinetraConfig")> _
    Partial Public Class CLS_Email_Info

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Host As String

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Port As Integer

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property EnableSsl As Boolean

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property UserName As String

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Password As String

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property FromAddress As String

    End Class
End Namespace
