Imports SpreadsheetGear
Imports SpreadsheetGear.Data
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

Namespace eBOOK
''' <summary>
''' Option DEA: makes a common template from an Excel file. The user picks the file and the sheet,
''' sets each column's include flag, name and type in the same grid as frmExcelImportCommon, and
''' names the template; saving stores the template (CLS_PLANTILLA) and its column settings
''' (CLS_EXCEL_IMPORT_CNF with book code 0), which option DEB reads for every new book.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class frmExcelCreateCommonTemplate
    Inherits System.Windows.Forms.Form

#Region " Class Variables "
    ''' <summary>
    ''' One table per worksheet, in sheet order, from the last workbook read; showWorkSheet picks a
    ''' table by list position and renames its columns in place.
    ''' </summary>
    Private ds As System.Data.DataSet
    ''' <summary>
    ''' Column styles of DataGrid2 indexed by grid column number, kept so the menu handler can reach
    ''' the edit box of the current column.
    ''' </summary>
    Private TexboxColumn() As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' False while the sheet list is refilled, so clearing and adding items does not show a sheet
    ''' midway.
    ''' </summary>
    Private bEnableEvents As Boolean = True
#End Region

#Region " Designer "
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnLeer As System.Windows.Forms.Button
    Friend WithEvents lstSheet As System.Windows.Forms.ListBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' ContextMenu1 offers the four types and ContextMenu2 the include choices; the item texts
    ''' become cell values, so they must match the strings validateGrid and btnGuardar_Click compare
    ''' against.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents lblTemplateName As System.Windows.Forms.Label
    Friend WithEvents txtTemplateName As System.Windows.Forms.TextBox
    Friend WithEvents btnCalcs As System.Windows.Forms.Button
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitulo = New System.Windows.Forms.Label With {.Text = "CREAR PLANTILLA COMUN DESDE ARCHIVO EXCEL", .Dock = DockStyle.Top, .Height = 30,
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)}
        Me.lblFile = New System.Windows.Forms.Label With {.Text = "Archivo Excel:", .Location = New System.Drawing.Point(8, 42), .Size = New System.Drawing.Size(90, 20)}
        Me.txtFileName = New System.Windows.Forms.TextBox With {.Location = New System.Drawing.Point(100, 40), .Size = New System.Drawing.Size(480, 20), .MaxLength = 250}
        Me.btnBrowse = New System.Windows.Forms.Button With {.Text = "Examinar", .Location = New System.Drawing.Point(590, 38), .Size = New System.Drawing.Size(80, 24)}
        Me.btnLeer = New System.Windows.Forms.Button With {.Text = "Leer", .Location = New System.Drawing.Point(680, 38), .Size = New System.Drawing.Size(80, 24)}
        Me.lstSheet = New System.Windows.Forms.ListBox With {.Location = New System.Drawing.Point(8, 70), .Size = New System.Drawing.Size(150, 380)}
        Me.DataGrid1 = New System.Windows.Forms.DataGrid With {.Location = New System.Drawing.Point(166, 70), .Size = New System.Drawing.Size(594, 180), .ReadOnly = True,
            .CaptionText = "Datos de la Hoja de Trabajo"}
        Me.DataGrid2 = New System.Windows.Forms.DataGrid With {.Location = New System.Drawing.Point(166, 258), .Size = New System.Drawing.Size(594, 192),
            .CaptionText = "Columnas (boton derecho en 'Incluir' y 'Tipo' para cambiarlos)"}
        Me.MenuItem1 = New System.Windows.Forms.MenuItem("Texto")
        Me.MenuItem2 = New System.Windows.Forms.MenuItem("Clave")
        Me.MenuItem3 = New System.Windows.Forms.MenuItem("Fecha")
        Me.MenuItem4 = New System.Windows.Forms.MenuItem("Numero")
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4})
        Me.MenuItem5 = New System.Windows.Forms.MenuItem("Incluir")
        Me.MenuItem6 = New System.Windows.Forms.MenuItem("No Incluir")
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6})
        Me.lblTemplateName = New System.Windows.Forms.Label With {.Text = "Nombre de la Plantilla:", .Location = New System.Drawing.Point(8, 464), .Size = New System.Drawing.Size(130, 20)}
        Me.txtTemplateName = New System.Windows.Forms.TextBox With {.Location = New System.Drawing.Point(140, 462), .Size = New System.Drawing.Size(300, 20), .MaxLength = 100}
        Me.btnCalcs = New System.Windows.Forms.Button With {.Text = "Cifras Control", .Location = New System.Drawing.Point(470, 460), .Size = New System.Drawing.Size(96, 26)}
        Me.btnGuardar = New System.Windows.Forms.Button With {.Text = "Guardar", .Location = New System.Drawing.Point(574, 460), .Size = New System.Drawing.Size(90, 26)}
        Me.btnSalir = New System.Windows.Forms.Button With {.Text = "Salir", .Location = New System.Drawing.Point(670, 460), .Size = New System.Drawing.Size(90, 26)}
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(770, 496)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTitulo, Me.lblFile, Me.txtFileName, Me.btnBrowse, Me.btnLeer, Me.lstSheet, Me.DataGrid1,
                                                                 Me.DataGrid2, Me.lblTemplateName, Me.txtTemplateName, Me.btnCalcs, Me.btnGuardar, Me.btnSalir})
        Me.KeyPreview = True
        Me.Name = "frmExcelCreateCommonTemplate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Creacion de Plantilla Comun desde Archivo Excel"
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region " File and sheet "

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fileName As String = CLS_EXCEL_SUPPORT.getFileNameFromUser("", "")
        ' A cancelled or empty choice leaves the current file name.
        If fileName.Length > 0 Then txtFileName.Text = fileName
    End Sub

    ''' <summary>
    ''' Reads the workbook and lists its sheets; the first one is shown.
    ''' </summary>
    Private Sub btnLeer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeer.Click
        Dim fileSize As Long
        If txtFileName.Text.Trim.Length = 0 Then
            MessageBox.Show("Por favor especifique el nombre del archivo Excel")
            Exit Sub
        End If
        If Not CLS_EXCEL_SUPPORT.ValidaArchivoExista(txtFileName, fileSize) Then Exit Sub
        ' Only the .xls extension passes, compared in upper case, and the content must also pass
        ' the Excel/DBF check.
        If UCase(System.IO.Path.GetExtension(txtFileName.Text.Trim)) <> ".XLS" OrElse Not CLS_EXCEL_SUPPORT.isValidExcelOrDbfFile(txtFileName.Text.Trim) Then
            MessageBox.Show("El archivo especificado no tiene un formato de Excel valido. Debe ser Excel 97-2003")
            Exit Sub
        End If
        Try
            Cursor = Cursors.WaitCursor
            Dim workbook As IWorkbook = Factory.GetWorkbook(txtFileName.Text.Trim)
            ' FormattedText gives every cell as its shown text, so all values in DataGrid1 are
            ' strings.
            ds = workbook.GetDataSet(GetDataFlags.FormattedText)
            bEnableEvents = False
            lstSheet.Items.Clear()
            For index As Integer = 0 To workbook.Sheets.Count - 1
                lstSheet.Items.Add(workbook.Sheets(index).Name.Trim)
            Next
            bEnableEvents = True
            ' Events are back on before this, so selecting index 0 fires SelectedIndexChanged and
            ' shows the first sheet; a workbook with no sheets shows nothing.
            If lstSheet.Items.Count > 0 Then lstSheet.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(String.Format("btnLeer_Click: {0}", ex.Message))
        Finally
            ' Restored here too, so an error while reading cannot leave sheet selection switched
            ' off.
            bEnableEvents = True
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub lstSheet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSheet.SelectedIndexChanged
        ' Clearing the list sets the index to -1, which is skipped.
        If bEnableEvents AndAlso lstSheet.SelectedIndex >= 0 Then showWorkSheet(lstSheet.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Shows the sheet in DataGrid1, its columns renamed to Excel letters as frmExcelImportCommon
    ''' does, and one row per column in DataGrid2, named after the sheet's heading.
    ''' </summary>
    Private Sub showWorkSheet(ByVal hoja As Integer)
        Try
            Dim tm As DataTable = ds.Tables(hoja)
            Dim dt1 As New DataTable("ColType")
            For Each name As String In {"Columna", "Incluir", "Nombre Campo", "Tipo", "Cifra Control"}
                dt1.Columns.Add(name, GetType(String)).ReadOnly = (name = "Columna")
            Next
            For i As Integer = 1 To tm.Columns.Count
                ' The heading is kept before renaming because the rename replaces it; ds is not
                ' reread, so showing the same sheet again takes the letter names as headings.
                Dim heading As String = tm.Columns(i - 1).ColumnName.Trim
                tm.Columns(i - 1).ColumnName = CLS_EXCEL_SUPPORT.getExcelColumnName(i)
                ' Each sheet column starts included, named after its heading, typed Texto, with an
                ' empty control sum.
                dt1.Rows.Add(tm.Columns(i - 1).ColumnName, "Incluir", heading, "Texto", "")
            Next
            ' Rows cannot be added or removed, so DataGrid2 keeps one row per sheet column and
            ' btnGuardar_Click can size its arrays from the row count.
            dt1.DefaultView.AllowNew = False
            dt1.DefaultView.AllowDelete = False
            DataGrid1.DataSource = tm.DefaultView

            ' MappingName must equal the table name "ColType" for the style to apply to dt1.
            Dim tstyle As New DataGridTableStyle With {.MappingName = dt1.TableName, .AllowSorting = False}
            ReDim TexboxColumn(dt1.Columns.Count)
            For i As Integer = 0 To dt1.Columns.Count - 1
                ' Only Nombre Campo (index 2) is editable and 200 wide; the other columns are
                ' read-only and 100 wide.
                TexboxColumn(i) = New DataGridTextBoxColumn With {.HeaderText = dt1.Columns(i).ColumnName, .MappingName = dt1.Columns(i).ColumnName,
                                                                  .NullText = "", .Width = If(i = 2, 200, 100), .ReadOnly = (i <> 2)}
                ' Incluir and Tipo change only through their context menus, as in frmExcelImportCommon.
                If i = 1 Then TexboxColumn(i).TextBox.ContextMenu = ContextMenu2
                If i = 3 Then TexboxColumn(i).TextBox.ContextMenu = ContextMenu1
                tstyle.GridColumnStyles.Add(TexboxColumn(i))
            Next
            ' The previous style is removed first, because every call builds a new style with the
            ' same mapping name.
            DataGrid2.TableStyles.Clear()
            DataGrid2.TableStyles.Add(tstyle)
            DataGrid2.DataSource = dt1.DefaultView
        Catch ex As Exception
            MessageBox.Show(String.Format("showWorkSheet: {0}", ex.Message))
        End Try
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click, MenuItem2.Click, MenuItem3.Click,
        MenuItem4.Click, MenuItem5.Click, MenuItem6.Click
        ' One handler serves all six items; the clicked item's text goes into the current cell,
        ' whichever column that is.
        DataGrid2.Item(DataGrid2.CurrentRowIndex, DataGrid2.CurrentCell.ColumnNumber) = sender.Text
        ' The column's edit box gets the same text, so the cell being edited shows the new value.
        TexboxColumn(DataGrid2.CurrentCell.ColumnNumber).TextBox.Text = sender.Text
    End Sub

#End Region

#Region " Validation and saving "

    Private Sub btnCalcs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalcs.Click
        ' Nothing to check before a sheet is shown.
        If DataGrid2.DataSource Is Nothing Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' The result is ignored here; validateGrid uses it to block saving.
        CLS_EXCEL_SUPPORT.performCalcs(DataGrid1, DataGrid2)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The rules of frmExcelImportCommon.validateGrid: each included column has a name (spaces
    ''' become underscores), not reserved, not repeated ignoring case, at least one column is
    ''' included, and the control sums of performCalcs hold no error.
    ''' </summary>
    Private Function validateGrid() As Boolean
        Dim names As New List(Of String)
        For it As Integer = 0 To DataGrid2.DataSource.Count - 1
            ' Rows marked No Incluir skip every name check.
            If DataGrid2.Item(it, 1).ToString = "Incluir" Then
                ' The cleaned name is written back, so "Fecha Alta" is saved as "Fecha_Alta".
                Dim colName As String = DataGrid2.Item(it, 2).ToString.Trim.Replace(" ", "_")
                DataGrid2.Item(it, 2) = colName
                ' Makes the row being checked current, so it is the one selected when a message
                ' appears.
                DataGrid2.CurrentRowIndex = it
                If colName.Length = 0 Then
                    MessageBox.Show("Los nombres de las columnas no pueden estar vacios", "Aviso")
                    Return False
                End If
                If ModFunciones.isReservedName(colName) Then
                    MessageBox.Show("El nombre de la columna '" & colName & "' es reservado. Por favor cambielo", "Aviso")
                    Return False
                End If
                ' Compared in upper case, so "Total" and "TOTAL" count as the same name.
                If names.Exists(Function(n) n.ToUpper() = colName.ToUpper()) Then
                    MessageBox.Show("El nombre de la columna '" & colName & "' esta repetido. Por favor cambielo", "Aviso")
                    Return False
                End If
                names.Add(colName)
            End If
        Next
        If names.Count < 1 Then
            MessageBox.Show("Debe incluir por lo menos una columna", "Aviso")
            Return False
        End If
        ' Control sums are checked only after all names pass.
        If Not CLS_EXCEL_SUPPORT.performCalcs(DataGrid1, DataGrid2) Then
            MessageBox.Show("Hay errores en los datos, favor de revisar los mensajes de la columna 'Cifra Control'")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Stores the template and one settings row per sheet column (the letters saveConfObject of
    ''' frmExcelImportCommon writes), then closes.
    ''' </summary>
    Private Sub btnGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        If DataGrid2.DataSource Is Nothing Then
            MessageBox.Show("Por favor lea el archivo Excel y seleccione la Hoja de Trabajo", "Aviso")
            Exit Sub
        End If
        If txtTemplateName.Text.Trim.Length = 0 Then
            MessageBox.Show("Por favor especifique el nombre de la plantilla", "Aviso")
            txtTemplateName.Focus()
            Exit Sub
        End If
        ' Template name, column names and control sums are all checked before anything is stored.
        If Not validateGrid() Then Exit Sub
        Try
            Cursor = Cursors.WaitCursor
            Dim count As Integer = DataGrid2.DataSource.Count
            Dim vInclude(count - 1), vName(count - 1), vType(count - 1) As String
            Dim included As New List(Of Integer)
            For campo As Integer = 0 To count - 1
                vInclude(campo) = If(DataGrid2.Item(campo, 1).ToString = "Incluir", "I", "N")
                If vInclude(campo) = "I" Then included.Add(campo)
                vName(campo) = DataGrid2.Item(campo, 2).ToString.Trim
                ' Clave, Numero and Texto map to C, N and T; Fecha and any other text become F.
                Select Case DataGrid2.Item(campo, 3).ToString
                    Case "Clave" : vType(campo) = "C"
                    Case "Numero" : vType(campo) = "N"
                    Case "Texto" : vType(campo) = "T"
                    Case Else : vType(campo) = "F"
                End Select
            Next

            Dim template As New CLS_PLANTILLA With {.DESC_DOC = txtTemplateName.Text.Trim}
            ' The template is inserted first because its returned code keys the column settings;
            ' if saveConf then throws, the template stays stored and the error is shown.
            Dim templateCode As Integer = template.insert()
            Dim conf As New CLS_EXCEL_IMPORT_CNF()
            conf.bookCode = 0
            conf.templateCode = templateCode
            conf.BookName = ""
            ' SelectedIndex is valid here because DataGrid2 gets a data source only after a sheet
            ' has been selected.
            conf.WorkSheetName = lstSheet.Items(lstSheet.SelectedIndex).ToString
            conf.lastFileImported = txtFileName.Text.Trim
            conf.lastImportDate = Now
            conf.IncludeColumn = vInclude
            conf.ColumnName = vName
            conf.ColumnType = vType
            ' ColumnCode holds the 0-based sheet positions of the included columns, in sheet
            ' order.
            conf.ColumnCode = included.ToArray()
            conf.saveConf()
            ' The cursor is reset before the message so the dialog does not show the wait cursor.
            Cursor = Cursors.Default
            MessageBox.Show("Plantilla Comun '" & template.DESC_DOC & "' creada correctamente con clave " & templateCode & ".", "Aviso")
            ' Closes the form only after the save has succeeded.
            Me.Dispose()
        Catch ex As Exception
            MessageBox.Show(String.Format("btnGuardar_Click: {0}", ex.Message))
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        Me.Dispose()
    End Sub

    Private Sub frmExcelCreateCommonTemplate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview is set, so Escape closes the form even while a child control has focus.
        If e.KeyCode = Keys.Escape Then Me.Dispose()
    End Sub

#End Region

End Class
End Namespace
