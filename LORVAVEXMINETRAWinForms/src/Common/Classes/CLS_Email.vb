Imports System.Configuration
Imports System.Net
Imports System.Net.Mail
Imports System.ServiceModel
Imports LORVAVEX.EVRERA
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraConfig

Namespace Common.Classes
''' <summary>
''' Sends mail through the SMTP server that the maker's configuration service (MinetraConfig)
''' names for this project and licence.
''' </summary>
Public Class CLS_Email

    ''' <summary>
    ''' Address of the configuration service (basic HTTP binding): the MinetraConfigService app
    ''' setting of the program's .config unless set here.
    ''' </summary>
    Public Shared Property ServiceAddress As String = ConfigurationManager.AppSettings("MinetraConfigService")

    ''' <summary>
    ''' Asks for the recipients and the subject (RR120010) and sends the file attached; False when
    ''' the user cancels.
    ''' </summary>
    Public Shared Function SendSimpleMailWithAttachment(FileName As String) As Boolean
        Using frm As New RR120010 With {.FileName = FileName}
            Return frm.ShowDialog() = DialogResult.OK
        End Using
    End Function

    ''' <summary>
    ''' Sends one message to the recipients (separated by ";" or ",") with the file attached.
    ''' </summary>
    Public Shared Sub Send(Recipients As String, Subject As String, Body As String, FileName As String)
        Try
            Dim info As CLS_Email_Info = GetEmailInfo()
            Using message As New MailMessage With {.From = New MailAddress(info.FromAddress), .Subject = Subject, .Body = Body},
                  client As New SmtpClient(info.Host, info.Port) With {.EnableSsl = info.EnableSsl}
                For Each address In Recipients.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                    message.To.Add(address.Trim())
                Next
                message.Attachments.Add(New Attachment(FileName))
                If Not String.IsNullOrEmpty(info.UserName) Then client.Credentials = New NetworkCredential(info.UserName, info.Password)
                client.Send(message)
            End Using
        Catch ex As Exception
            Throw New Exception(String.Format("Send: {0}", ex.Message))
        End Try
    End Sub

    Private Shared Function GetEmailInfo() As CLS_Email_Info
        If String.IsNullOrEmpty(ServiceAddress) Then Throw New Exception("No está configurada la dirección del servicio de configuración (MinetraConfigService).")
        Dim factory As New ChannelFactory(Of IService)(New BasicHttpBinding(), New EndpointAddress(ServiceAddress))
        Try
            Dim info As CLS_Email_Info = factory.CreateChannel().GetEmail([GLOBAL].CONFIG.ProjectCode, [GLOBAL].CONFIG.LicenseSerial)
            If info Is Nothing OrElse String.IsNullOrEmpty(info.Host) Then Throw New Exception("El servicio de configuración no devolvió los datos del correo.")
            Return info
        Finally
            factory.Abort()
        End Try
    End Function

End Class
End Namespace
