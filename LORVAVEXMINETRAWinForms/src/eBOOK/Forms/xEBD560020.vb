Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks

Namespace eBOOK.Forms
''' <summary>
''' Relation editor of xEBC840020: a field of the tab's source (a column of the book of a capture
''' tab, a variable of the report or dashboard of a query tab) not related yet, and the parent's
''' field it takes its value from. DialogResult is OK with IntegratorPageRelation_Info set.
''' </summary>
Public Class xEBD560020
    Inherits Common.eBookGeneralRibbonForm

    Friend WithEvents FieldLabel As New Label With {.Text = "Campo relacional", .Dock = DockStyle.Top}
    Friend WithEvents FieldComboBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Friend WithEvents ParentFieldLabel As New Label With {.Text = "Campo padre", .Dock = DockStyle.Top}
    Friend WithEvents ParentFieldTextBox As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents AceptarButton As New Button With {.Text = "Aceptar", .Dock = DockStyle.Top}

    Public Property IntegratorConfigInfo As CLS_IntegratorConfig_Info
    Public Property IntegratorPageInfo As CLS_IntegratorPage_Info
    ''' <summary>
    ''' This is the result. It stays as the caller left it unless Aceptar passes both checks.
    ''' </summary>
    Public Property IntegratorPageRelation_Info As CLS_IntegratorPage_Info.CLS_FieldRelation_Info

    Public Sub New()
        Text = "Relación de campos"
        ClientPanel.Controls.AddRange(New Control() {AceptarButton, ParentFieldTextBox, ParentFieldLabel, FieldComboBox, FieldLabel})
    End Sub

    Private Sub xEBD560020_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            ' Candidate names are gathered from the tab's source first, then filtered against the
            ' existing relations.
            Dim fields As New List(Of String)
            With IntegratorPageInfo
                ' Query pages list the variables of the report or dashboard named by ReportKey;
                ' every other page type lists the book's header columns.
                If .PageType = CLS_IntegratorPage_Info.ePageType.Query Then
                    Dim vars As List(Of CLS_ReportQuestionInfo)
                    If .ReportType = CLS_IntegratorPage_Info.eReportType.Dashboard Then
                        Dim dashBal As New CLS_DashboardBAL
                        ' The matching BAL first turns ReportKey into an id, then reads that id's
                        ' variables.
                        vars = dashBal.GetDashboardsVariables(dashBal.GetId(.ReportKey))
                    Else
                        Dim rBal As New CLS_ReportBAL
                        vars = rBal.GetReportVariables(rBal.GetId(.ReportKey))
                    End If
                    fields.AddRange(vars.Select(Function(v) v.Name))
                Else
                    ' The condition 1 = 0 is false for every row, so no rows are asked for; only
                    ' the header table's columns are used.
                    Dim book As New CLS_BookDataset(.BookName, "1 = 0")
                    ' A book without a header table adds no fields, which leaves the combo empty.
                    If book.HeaderTable IsNot Nothing Then
                        For Each column As DataColumn In book.HeaderTable.Columns
                            ' Columns that ModFunciones.isReservedName accepts are never offered.
                            If Not ModFunciones.isReservedName(column.ColumnName) Then fields.Add(column.ColumnName)
                        Next
                    End If
                End If
                For Each field As String In fields
                    ' A field that already has a relation is left out whatever its case. For
                    ' example, with a relation on CLIENTE, a column named Cliente is not listed.
                    If Not .FieldsRelations.Exists(Function(r) String.Equals(r.FieldName, field, StringComparison.OrdinalIgnoreCase)) Then FieldComboBox.Items.Add(field)
                Next
            End With
        Catch ex As Exception
            ' If a call throws, the fields added before the error stay in the combo and the rest
            ' are missing.
            MessageBox.Show(String.Format("xEBD560020_Load: {0}", ex.Message))
        End Try
    End Sub

    Private Sub AceptarButton_Click(sender As Object, e As EventArgs) Handles AceptarButton.Click
        ' The flag drops repeated clicks while this handler runs; Finally restores it, even on the
        ' Exit Sub paths.
        If Not bEnableEvents Then Exit Sub
        bEnableEvents = False
        Try
            ' With DropDownList style the text always comes from the list. Checking SelectedIndex
            ' is therefore enough, and FieldComboBox.Text below is always a listed field.
            If FieldComboBox.SelectedIndex < 0 Then
                MessageBox.Show("Seleccione el campo a relacionar.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If ParentFieldTextBox.Text.Trim() = "" Then
                MessageBox.Show("Debe especificar el campo padre.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' A new relation object is built on each accept. The parent name is trimmed; the field
            ' name is used exactly as listed.
            IntegratorPageRelation_Info = New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = FieldComboBox.Text, .ParentFieldName = ParentFieldTextBox.Text.Trim()}
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            MessageBox.Show(String.Format("AceptarButton_Click: {0}", ex.Message))
        Finally
            bEnableEvents = True
        End Try
    End Sub

End Class
End Namespace
