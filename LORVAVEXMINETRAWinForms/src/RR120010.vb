Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.WinForms.Common.Classes

''' <summary>
''' Sends an exported file by mail: the recipients and the subject (taken from the session's
''' EMAIL_FIELD and EMAIL_SUBJECT when it holds them), the file attached. DialogResult is OK once
''' the message is sent.
''' </summary>
Public Class RR120010
    Inherits Common.eBookGeneralRibbonForm

    Friend WithEvents ToLabel As New Label With {.Text = "Para (separe con ;)", .Dock = DockStyle.Top}
    Friend WithEvents ToTextBox As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents SubjectLabel As New Label With {.Text = "Asunto", .Dock = DockStyle.Top}
    Friend WithEvents SubjectTextBox As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents SendButton As New Button With {.Text = "Enviar", .Dock = DockStyle.Top}

    Public Property FileName As String
    Public Property IdHelpMail As Integer
    Public Property SessionId As Integer

    Public Sub New()
        Text = "Enviar por correo"
        ' The controls are listed bottom-up because, with Dock = Top, the last one added is docked
        ' first and sits highest. The screen reads To label, its box, Subject label, its box, then
        ' Send.
        ClientPanel.Controls.AddRange(New Control() {SendButton, SubjectTextBox, SubjectLabel, ToTextBox, ToLabel})
    End Sub

    Private Sub RR120010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            ' The default subject is the file name without folder or extension; for example,
            ' reports\Ventas.xlsx gives Ventas. A session value read below replaces it.
            SubjectTextBox.Text = Path.GetFileNameWithoutExtension(FileName)
            ' Session variables are read only for a positive SessionId; with 0 both boxes keep
            ' their defaults.
            If SessionId > 0 Then
                Dim found As Boolean = False
                Dim vars As New CLS_SESS_VARS(SessionId)
                ' getVar sets found on each call, so a variable the session lacks leaves its box
                ' as it was instead of blanking it.
                Dim value As String = vars.getVar("EMAIL_FIELD", found)
                If found Then ToTextBox.Text = value
                value = vars.getVar("EMAIL_SUBJECT", found)
                If found Then SubjectTextBox.Text = value
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("RR120010_Load: {0}", ex.Message))
        End Try
    End Sub

    Private Sub SendButton_Click(sender As Object, e As EventArgs) Handles SendButton.Click
        ' The flag drops clicks that arrive while a send is running. Finally sets it back and
        ' restores the cursor, even on the early Exit Sub below.
        If Not bEnableEvents Then Exit Sub
        bEnableEvents = False
        Cursor = Cursors.WaitCursor
        Try
            ' Only an empty or all-blank To box is rejected. The addresses are passed as typed,
            ' with their ; separators.
            If ToTextBox.Text.Trim() = "" Then
                MessageBox.Show("Debe indicar al menos un destinatario.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The body is empty and the file named by FileName goes as the attachment.
            ' DialogResult is set to OK only after Send returns.
            CLS_Email.Send(ToTextBox.Text, SubjectTextBox.Text, "", FileName)
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            MessageBox.Show(String.Format("SendButton_Click: {0}", ex.Message))
        Finally
            Cursor = Cursors.Default
            bEnableEvents = True
        End Try
    End Sub

End Class
