Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.Forms
''' <summary>
''' Runs a stored procedure with the values typed for its parameters.
''' </summary>
Public Class xEBD190010
    Inherits Common.eBookGeneralRibbonForm

    Public Property ProcedureInfo As CLS_ProceduresDbInfo
    Public Property ProgramParameters As List(Of CLS_ProgramParametersInfo)

    Friend WithEvents ExecuteButton As New Button With {.Text = "Ejecutar", .Dock = DockStyle.Top}
    ''' <summary>
    ''' Holds one input per parameter, keyed by the parameter name; the click handler reads the
    ''' values back from here.
    ''' </summary>
    Private ReadOnly m_Inputs As New Dictionary(Of String, TextBox)

    Private Sub xEBD190010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Name
        Text = ProcedureInfo.Name
        ClientPanel.Controls.Add(ExecuteButton)
        For Each parameter As CLS_ProgramParametersInfo In ProgramParameters
            Dim input As New TextBox With {.Name = parameter.Name, .Dock = DockStyle.Top}
            ' Assignment by key means a repeated parameter name replaces the earlier entry. Only
            ' the last box with that name is sent, while both boxes stay on screen.
            m_Inputs(parameter.Name) = input
            ClientPanel.Controls.Add(New Label With {.Text = parameter.Prompt, .Dock = DockStyle.Top})
            ClientPanel.Controls.Add(input)
            input.BringToFront()
        Next
        ' Bringing the button to the front last makes it the last Top-docked control, so it sits
        ' below every label and box.
        ExecuteButton.BringToFront()
    End Sub

    Private Sub ExecuteButton_Click(sender As Object, e As EventArgs) Handles ExecuteButton.Click
        Try
            ' Each value is the box's raw text, so an empty box sends an empty string. The keys
            ' are the parameter names.
            Dim values As New Hashtable
            For Each pair As KeyValuePair(Of String, TextBox) In m_Inputs
                values(pair.Key) = pair.Value.Text
            Next
            ' Close runs only after the procedure returns. On an error the message shows and the
            ' typed values stay for another try.
            SqlHelper.ExecuteStoredProcedure(ProcedureInfo.Name, values, [GLOBAL].CONFIG.SystemConnectionString, 0)
            MessageBox.Show("Proceso terminado correctamente.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close()
        Catch ex As Exception
            MessageBox.Show(String.Format("ExecuteButton_Click: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
