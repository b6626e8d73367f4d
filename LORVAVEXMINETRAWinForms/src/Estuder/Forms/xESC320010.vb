Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects

Namespace Estuder.Forms
''' <summary>
''' General configuration: the name of the client that uses the program.
''' </summary>
Public Class xESC320010
    Inherits Common.eBookGeneralRibbonForm

    ''' <summary>
    ''' Created with the form; the constructor places them, so a new control needs both a field here
    ''' and an entry in the constructor's AddRange.
    ''' </summary>
    Friend WithEvents ClientNameLabel As New Label With {.Text = "Nombre del cliente", .Dock = DockStyle.Top}
    Friend WithEvents ClientNameTextBox As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents SaveButton As New Button With {.Text = "Guardar", .Dock = DockStyle.Top}

    Public Sub New()
        Name = "xESC320010"
        Text = "Configuración general"
        ' The array lists the controls from the bottom up. With Dock = Top, the control added last
        ' is docked first and takes the top edge, so the screen shows the label, then the text
        ' box, then the button.
        ClientPanel.Controls.AddRange(New Control() {SaveButton, ClientNameTextBox, ClientNameLabel})
    End Sub

    Private Sub xESC320010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Name was set to xESC320010 in the constructor, so the base form's item shows the
            ' screen's code.
            FormNameBarStaticItem.Caption = Name
            ' Reads the stored client name each time the screen opens; if the call throws, the
            ' message names this handler and the box stays empty.
            ClientNameTextBox.Text = New CLS_ClientConfiguration().GetConfig().ClientName
        Catch ex As Exception
            MessageBox.Show(String.Format("xESC320010_Load: {0}", ex.Message))
        End Try
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Try
            ' The name is trimmed before saving, so surrounding spaces are not stored.
            ' DialogResult and Close run only after Save returns, so a failed save keeps the
            ' screen open with the typed text.
            Call New CLS_ClientConfiguration().Save(New CLS_ClientConfigurationInfo With {.ClientName = ClientNameTextBox.Text.Trim()})
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            MessageBox.Show(String.Format("SaveButton_Click: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
