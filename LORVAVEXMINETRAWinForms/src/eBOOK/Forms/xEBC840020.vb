' Edits one integrator page record: its name, description, order, page type, and either
' book/view/relation settings or report settings, plus the list of field relations. On the first
' activation it builds a blank page tied to the configuration key if none was supplied, then
' FillControls copies the record into the controls and loads the lookup lists. Changing the page
' type, book, report or report type empties the field-relation list, but only once FillControls
' has finished and set clearRelations. The selection events that fire while loading therefore
' leave the existing relations in place. Adding a relation and saving both first copy the controls
' back into the record with ReadControls; saving then validates and passes the record to the page
' business object.
Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks

Namespace eBOOK.Forms
Public Class xEBC840020

    ''' <summary>
    ''' Created on the first activation and used both by FormIsValid (PageExists) and by the save
    ''' handler.
    ''' </summary>
    Dim m_IntegratorPageBal As CLS_IntegratorPage_BAL
    ''' <summary>
    ''' False while FillControls loads the controls, True afterwards; FieldRelationsGridControlClear
    ''' does nothing while it is False.
    ''' </summary>
    Dim clearRelations As Boolean

    ''' <summary>
    ''' Its Key is read when no page record is supplied, so it must be set before the form is first
    ''' activated; it is also passed on to the relation dialog.
    ''' </summary>
    Public Property IntegratorConfigInfo As CLS_IntegratorConfig_Info

    ''' <summary>
    ''' The caller may pass an existing page to edit; otherwise a new one is created on activation.
    ''' The grid is bound to its FieldsRelations list, so grid changes land in the record directly.
    ''' </summary>
    Public Property IntegratorPageInfo As CLS_IntegratorPage_Info

    Private Sub xEBC840020_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Setup runs only while bStart is set; clearing it first means later activations, such as
        ' after the relation dialog closes, do not reload the controls.
        If bStart Then
            bStart = False

            If bEnableEvents Then
                ' Turning bEnableEvents off blocks the guarded handlers (save, add, delete) while
                ' loading; the Finally block turns it back on even after an error.
                bEnableEvents = False
                Me.Cursor = Cursors.WaitCursor
                Me.Text = My.Resources.AssemblyName
                Me.FormNameBarStaticItem.Caption = Me.Name
                Try
                    m_IntegratorPageBal = New CLS_IntegratorPage_BAL()
                    SetProgramMessage("Obteniendo la información para los controles...")
                    ' A new page gets the configuration key and an empty relation list, so the
                    ' grid binding and the Add handler have a list to work with.
                    If IntegratorPageInfo Is Nothing Then
                        IntegratorPageInfo = New CLS_IntegratorPage_Info()
                        IntegratorPageInfo.ConfigurationKey = IntegratorConfigInfo.Key
                        IntegratorPageInfo.FieldsRelations = New System.Collections.Generic.List(Of CLS_IntegratorPage_Info.CLS_FieldRelation_Info)
                    End If
                    Me.FillControls()

                Catch err As Exception
                    MessageBox.Show(String.Format("xEBC840020_Activated: {0}", err.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Private Sub SaveBarLargeButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                SetProgramMessage("Validando los datos capturados...")
                ' When a check fails, FormIsValid shows its own message and returns False, and
                ' nothing is read or saved.
                If Me.FormIsValid() Then

                    SetProgramMessage("leyendo información de los controles...")
                    ' The record reflects the text and selections only after this copy; the
                    ' relation list needs no copy because the grid is bound to it.
                    Me.ReadControls()

                    SetProgramMessage("Guardando información de la página...")
                    Me.m_IntegratorPageBal.Save(Me.IntegratorPageInfo)

                    MessageBox.Show("Página configurada correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The caller can read DialogResult.OK to know the page was saved.
                    Me.DialogResult = Windows.Forms.DialogResult.OK

                    Me.Close()
                End If

            Catch err As Exception
                MessageBox.Show(String.Format("SaveBarLargeButtonItem_ItemClick: {0}", err.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub BookLookUpEdit_EditValueChanged(sender As Object, e As EventArgs) Handles BookLookUpEdit.EditValueChanged
        Try

            SetProgramMessage("Obteniendo vista del book...")

            ' A view list is loaded only for a non-blank book value; the relations are cleared
            ' below in either case.
            If BookLookUpEdit.EditValue IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(BookLookUpEdit.EditValue.ToString) Then
                Dim bookBal As CoreFoundation.eBook.BusinessLayer.CLS_Book = New CoreFoundation.eBook.BusinessLayer.CLS_Book()
                Dim bookInfo As CoreFoundation.eBook.EntityObjects.CLS_BookInfo
                bookInfo = bookBal.GetBook(BookLookUpEdit.EditValue)

                If bookInfo IsNot Nothing Then

                    ' Column 1 of the view table serves as both display and value member, so
                    ' ViewKey stores that column's text. The book lookup works the same way, which
                    ' is why GetBook is called with the lookup's value.
                    Dim viewTable As DataTable = CLS_View.GetSimpleHelpTable(bookInfo.Id)
                    With ViewLookUpEdit.Properties
                        .DataSource = viewTable
                        .DisplayMember = viewTable.Columns(1).ColumnName
                        .ValueMember = viewTable.Columns(1).ColumnName
                    End With
                End If

            End If

            ' Empties the relations when the book changes, except while FillControls is still
            ' loading.
            FieldRelationsGridControlClear()


        Catch err As Exception
            MessageBox.Show(String.Format("BookLookUpEdit_EditValueChanged: {0}", err.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            SetProgramMessage("")
        End Try
    End Sub

    Private Sub PageTypeComboBoxEdit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PageTypeComboBoxEdit.SelectedIndexChanged

        Try
            Me.GeneralLayoutControl.BeginUpdate()

            Me.ReportTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.ReportKeyLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.BookLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.ViewLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.RelationTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.ImportExportExcelLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            ' Index 1 shows only the report type and report fields. Any other index, including 0
            ' and -1, shows the book, view, relation type and Excel items. For example, index 0
            ' gives four visible items and index 1 gives two.
            Select Case PageTypeComboBoxEdit.SelectedIndex
                Case 1
                    Me.ReportTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    Me.ReportKeyLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Case Else
                    Me.BookLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    Me.ViewLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    Me.RelationTypeLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    Me.ImportExportExcelLayoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End Select

            Me.GeneralLayoutControl.EndUpdate()

            ' Switching page type also empties the relations once loading has finished.
            FieldRelationsGridControlClear()

        Catch ex As Exception
            MessageBox.Show(String.Format("PageTypeComboBoxEdit_SelectedIndexChanged: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

    Private Sub RelationTypeComboBoxEdit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RelationTypeComboBoxEdit.SelectedIndexChanged
        ' Excel import/export is enabled only for relation type index 1. ReadControls stores the
        ' check box only while it is enabled, so for other relation types the record keeps its
        ' earlier value.
        Me.ImportExportExcelLayoutControlItem.Enabled = False
        If RelationTypeComboBoxEdit.SelectedIndex = 1 Then
            Me.ImportExportExcelLayoutControlItem.Enabled = True
        End If
    End Sub

    Private Sub AgregarSimpleButton_Click(sender As Object, e As EventArgs) Handles AgregarSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                ' Index 0 needs a book and index 1 needs a report before the dialog opens. Exit
                ' Sub still runs the Finally block, which restores the cursor and bEnableEvents.
                Select Case PageTypeComboBoxEdit.SelectedIndex
                    Case 0
                        If BookLookUpEdit.EditValue Is Nothing Then
                            MessageBox.Show("Seleccione un Book.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            BookLookUpEdit.ShowPopup()
                            Exit Sub
                        End If
                    Case 1
                        If ReportLookUpEdit.EditValue Is Nothing Then
                            MessageBox.Show("Seleccione un Reporte.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ReportLookUpEdit.ShowPopup()
                            Exit Sub
                        End If
                End Select

                ' ReadControls runs before the dialog gets the page record, so the dialog sees the
                ' current book, report and type selections.
                Using editForm As New xEBD560020()
                    ReadControls()
                    editForm.IntegratorConfigInfo = Me.IntegratorConfigInfo
                    editForm.IntegratorPageInfo = Me.IntegratorPageInfo

                    If editForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The returned relation is appended to the list the grid is bound to;
                        ' RefreshData is needed because a List(Of T) raises no change
                        ' notifications.
                        Me.IntegratorPageInfo.FieldsRelations.Add(editForm.IntegratorPageRelation_Info)
                        Me.FieldRelationsGridView.RefreshData()
                    End If
                End Using

            Catch ex As Exception
                MessageBox.Show(String.Format("AgregarSimpleButton_Click: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub


    Private Sub BorrarSimpleButton_Click(sender As Object, e As EventArgs) Handles BorrarSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try

                If MessageBox.Show("¿Borrar relación seleccionada?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Removes the selected rows through the grid, so the deletion reaches the page
                    ' record's relation list.
                    Me.FieldRelationsGridView.DeleteSelectedRows()
                    Me.FieldRelationsGridView.RefreshData()
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("AgregarSimpleButton_Click: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub ReportLookUpEdit_EditValueChanged(sender As Object, e As EventArgs) Handles ReportLookUpEdit.EditValueChanged
        ' Choosing a different report empties the relations once loading has finished.
        Me.FieldRelationsGridControlClear()
    End Sub

    ''' <summary>
    ''' Se ejecuta cuando cambia el combo de tipo de reporte
    ''' </summary>
    Private Sub ReportTypeComboBoxEdit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ReportTypeComboBoxEdit.SelectedIndexChanged
        Try
            Me.GeneralLayoutControl.BeginUpdate()

            ' With no selection (-1), ReportType is left unchanged. Otherwise the index is cast
            ' straight to the enum, so index 1 becomes enum value 1. LoadDataSource then reloads
            ' the report lookup for that type.
            If ReportTypeComboBoxEdit.SelectedIndex >= 0 Then
                Me.IntegratorPageInfo.ReportType = CType(ReportTypeComboBoxEdit.SelectedIndex, CLS_IntegratorPage_Info.eReportType)
            End If
            Me.LoadDataSource()
            Me.GeneralLayoutControl.EndUpdate()

            FieldRelationsGridControlClear()

        Catch ex As Exception
            MessageBox.Show(String.Format("ReportTypeComboBoxEdit_SelectedIndexChanged: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Function FormIsValid() As Boolean
        Try
            ' Relation type index 1 cannot be saved without a book.
            If RelationTypeComboBoxEdit.SelectedIndex = 1 AndAlso BookLookUpEdit.EditValue Is Nothing Then
                MessageBox.Show("Debe especificar el book a relacionar.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BookLookUpEdit.Focus()
                Return False
            End If

            ' IsNullOrEmpty lets a name made only of spaces pass this check.
            If String.IsNullOrEmpty(PageNameTextEdit.Text) Then
                MessageBox.Show("Debe especificar el nombre de la pestaña a utilizar.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                PageNameTextEdit.Focus()
                Return False
            End If

            ' A book page (index 0) needs a relation type and, in the next check, at least one
            ' relation row.
            If PageTypeComboBoxEdit.SelectedIndex = 0 AndAlso RelationTypeComboBoxEdit.SelectedIndex < 0 Then
                MessageBox.Show("Debe especificar el tipo de relación a utilizar para este book.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                RelationTypeComboBoxEdit.Focus()
                Return False
            End If

            If PageTypeComboBoxEdit.SelectedIndex = 0 AndAlso Me.FieldRelationsGridView.DataRowCount <= 0 Then
                MessageBox.Show("Debe relacionar por lo menos un campo.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.FieldRelationsGridView.Focus()
                Return False
            End If

            ' For a query tab, every report or dashboard variable must have exactly one relation.
            ' Only the count is compared. Another report type has no variables to compare.
            If PageTypeComboBoxEdit.SelectedIndex = 1 Then
                ' vars is declared Object, so Count is resolved at run time on whatever list the
                ' business object returns. For example, a report with 3 variables and 2 relation
                ' rows fails the check.
                Dim vars As Object = Nothing
                Select Case Me.IntegratorPageInfo.ReportType
                    Case CLS_IntegratorPage_Info.eReportType.Report
                        Dim rBal As New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL
                        ' GetId turns the lookup's column-1 value into the numeric id used to
                        ' fetch the variables.
                        Dim rId As Integer = rBal.GetId(ReportLookUpEdit.EditValue)
                        vars = rBal.GetReportVariables(rId)
                    Case CLS_IntegratorPage_Info.eReportType.Dashboard
                        Dim dashBal = New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_DashboardBAL
                        Dim dashId As Integer = dashBal.GetId(ReportLookUpEdit.EditValue)
                        vars = dashBal.GetDashboardsVariables(dashId)
                    Case Else
                        'Extension
                End Select

                If vars IsNot Nothing AndAlso vars.Count <> FieldRelationsGridView.DataRowCount Then
                    MessageBox.Show("Se deben relacionar todos los parámetros", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If

            ' The duplicate-name check runs only for a new page (Id <= 0), so renaming an existing
            ' page is not checked here. The message shows the trimmed name, while the lookup uses
            ' the text as typed.
            If Me.IntegratorPageInfo.Id <= 0 AndAlso Me.m_IntegratorPageBal.PageExists(Me.IntegratorPageInfo.ConfigurationKey, PageNameTextEdit.Text) Then
                MessageBox.Show(String.Format("Ya existe una pestaña con el nombre [{0}].", PageNameTextEdit.Text.Trim), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                PageNameTextEdit.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            ' After an exception the function ends without a Return, so it yields the Boolean
            ' default False and the save does not proceed.
            MessageBox.Show(String.Format("FormIsValid: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Assigning selections here raises the change handlers: the page type switches the layout, and
    ''' the report type writes back to the record and reloads the report list. Their calls to
    ''' FieldRelationsGridControlClear do nothing because clearRelations is still False, so the
    ''' relations being loaded survive.
    ''' </summary>
    Private Sub FillControls()
        With Me.IntegratorPageInfo
            Me.PageNameTextEdit.Text = .Name
            Me.PageDecriptionTextEdit.Text = .Description
            Me.BookLookUpEdit.EditValue = .BookName
            Me.ViewLookUpEdit.EditValue = .ViewKey
            Me.OrderIndexSpinEdit.EditValue = .OrderIndex
            ' Enum values are used directly as combo positions; ReadControls casts the positions
            ' back, so enum order and item order must match.
            Me.PageTypeComboBoxEdit.SelectedIndex = .PageType

            Me.RelationTypeComboBoxEdit.SelectedIndex = .RelationType

            Me.ReportLookUpEdit.EditValue = .ReportKey
            Me.ImportExportExcelCheckEdit.EditValue = .ImportExportExcel
            Me.ReportTypeComboBoxEdit.SelectedIndex = .ReportType

            ' Binds the grid to the record's own list, so adding, deleting and clearing rows all
            ' act on it.
            Me.FieldRelationsGridControl.DataSource = Me.IntegratorPageInfo.FieldsRelations


            Dim libroDT As DataTable
            Dim libroBAL As New CoreFoundation.eBook.BusinessLayer.CLS_Book()
            ' Column 1 of the book table is both display and value member, matching the BookName
            ' stored in the record.
            libroDT = libroBAL.GetSimpleHelpTable

            With Me.BookLookUpEdit.Properties
                .DataSource = libroDT
                .DisplayMember = libroDT.Columns(1).ColumnName
                .ValueMember = libroDT.Columns(1).ColumnName
            End With

            LoadDataSource()
        End With

        ' Set last, so only user changes after loading clear the relations.
        clearRelations = True

    End Sub

    ''' <summary>
    '''  Carga datasource de acuerdo al tipo de reporte utilizado.
    ''' </summary>
    Private Sub LoadDataSource()

        ' When the report type matches neither case, datasource stays Nothing.
        Dim datasource As System.Data.DataTable = Nothing

        Select Case Me.IntegratorPageInfo.ReportType
            Case CLS_IntegratorPage_Info.eReportType.Report
                datasource = (New CoreFoundation.eBook.BusinessLayer.CLS_ReportBAL).GetSimpleHelpTable
            Case CLS_IntegratorPage_Info.eReportType.Dashboard
                datasource = (New CoreFoundation.eBook.BusinessLayer.InternalBooks.CLS_DashboardBAL).GetSimpleTable()
            Case Else
                'Extension
        End Select

        ' With no table or no rows, the report lookup keeps its previous data source.
        If datasource IsNot Nothing AndAlso datasource.Rows.Count > 0 Then
            With Me.ReportLookUpEdit.Properties
                .DataSource = datasource
                .DisplayMember = datasource.Columns(1).ColumnName
                .ValueMember = datasource.Columns(1).ColumnName
            End With
        End If
    End Sub

    ''' <summary>
    ''' The reverse of FillControls. Lookup and spin values are assigned through implicit
    ''' conversion, and the relation list is not touched because the grid already edits it in place.
    ''' </summary>
    Private Sub ReadControls()
        With Me.IntegratorPageInfo
            .Name = PageNameTextEdit.Text
            .Description = PageDecriptionTextEdit.Text
            .BookName = BookLookUpEdit.EditValue
            .ViewKey = ViewLookUpEdit.EditValue
            .OrderIndex = OrderIndexSpinEdit.EditValue
            .PageType = CType(PageTypeComboBoxEdit.SelectedIndex, CLS_IntegratorPage_Info.ePageType)
            .RelationType = CType(RelationTypeComboBoxEdit.SelectedIndex, CLS_IntegratorPage_Info.eRelationType)
            .ReportKey = ReportLookUpEdit.EditValue
            .ReportType = CType(ReportTypeComboBoxEdit.SelectedIndex, CLS_IntegratorPage_Info.eReportType)

            If Me.ImportExportExcelCheckEdit.Enabled Then
                .ImportExportExcel = ImportExportExcelCheckEdit.EditValue
            End If
        End With
    End Sub


    Private Sub FieldRelationsGridControlClear()
        ' Clears the record's relation list and refreshes the grid, but only after loading is
        ' complete; earlier calls do nothing.
        If clearRelations Then
            Me.IntegratorPageInfo.FieldsRelations.Clear()
            Me.FieldRelationsGridView.RefreshData()
        End If
    End Sub


End Class

End Namespace
