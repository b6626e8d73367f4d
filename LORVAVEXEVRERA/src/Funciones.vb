Imports System.Windows.Forms

''' <summary>
''' General helper functions.
''' </summary>
Public Module Funciones

    ''' <summary>
    ''' The path with one trailing backslash, so a file name can be appended to it.
    ''' </summary>
    Public Function mod_path_(Path As String) As String
        Return Path.TrimEnd("\"c) & "\"
    End Function

    ''' <summary>
    ''' F4 help: a pick list over the table showing the fields given (an empty field is left out),
    ''' placed on the first row whose first field starts with text. The row chosen (Aceptar, Enter or
    ''' a double click), or Nothing.
    ''' </summary>
    Public Function ayudaF4x_(Table As DataTable, Text As String, Title As String, Field1 As String, Header1 As String,
                              Field2 As String, Header2 As String, Field3 As String, Header3 As String,
                              Field4 As String, Header4 As String) As DataRow
        Using frm As New Form With {.Text = Title, .Name = "ayudaF4x_", .StartPosition = FormStartPosition.CenterParent,
                                    .Size = New Drawing.Size(500, 400), .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .ReadOnly = True, .AllowUserToAddRows = False,
                                               .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
            Dim fields = {Field1, Field2, Field3, Field4}, headers = {Header1, Header2, Header3, Header4}
            For k As Integer = 0 To 3
                If fields(k) <> "" Then grid.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = fields(k), .HeaderText = headers(k), .Width = 200})
            Next
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
            Dim btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange({btnCancelar, btnAceptar})
            frm.Controls.AddRange({grid, buttons})
            frm.AcceptButton = btnAceptar
            frm.CancelButton = btnCancelar
            AddHandler grid.CellDoubleClick, Sub(sender, e) If e.RowIndex >= 0 Then frm.DialogResult = DialogResult.OK
            AddHandler frm.Load, Sub(sender, e)
                                     grid.DataSource = Table
                                     For Each r As DataGridViewRow In grid.Rows
                                         If Field1 <> "" AndAlso Table.Rows(r.Index)(Field1).ToString().Trim().StartsWith(Text.Trim(), StringComparison.OrdinalIgnoreCase) Then
                                             grid.CurrentCell = r.Cells(0)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
            If frm.ShowDialog() <> DialogResult.OK OrElse grid.CurrentRow Is Nothing Then Return Nothing
            Return Table.Rows(grid.CurrentRow.Index)
        End Using
    End Function

End Module
