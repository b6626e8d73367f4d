' Runs a step-by-step import of an Excel (.xls) or DBF file: the user picks a file, chooses a
' worksheet, sets each column's inclusion, field name and type, then enters book data before
' generation. Each step is a pnlAreaTrabajo panel, and the Continuar and Regresar handlers move
' between steps by enabling one panel and bringing it to the front while disabling the others. The
' source data sits in the ds DataSet. readWorkSheet binds the chosen table to DataGrid1 and builds
' an editable column-setup table in DataGrid2, whose cells the key handlers and context menus
' change. validateGrid checks that setup and the row selection before
' CLS_EXCEL_SUPPORT.performCalcs runs, and when useConfObject is True, ConfObject presets the
' sheet, the column setup and the book name.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

Namespace eBOOK
Partial Public Class frmExcelImportCommon
    Inherits System.Windows.Forms.Form

#Region " Class Variables "
    ''' <summary>
    ''' Holds one table per listed sheet; loadWorkSheets replaces it through its ByRef parameter,
    ''' and btnContinuar2 passes it to readWorkSheet.
    ''' </summary>
    Private ds As System.Data.DataSet
    ''' <summary>
    ''' Resized in loadWorkSheets with ReDim selectable(cont), which gives cont + 1 elements indexed
    ''' 0 to cont.
    ''' </summary>
    Private selectable() As Integer
    ''' <summary>
    ''' Column styles of DataGrid2, indexed by grid column number so the menu handlers can reach the
    ''' editing TextBox of the current cell.
    ''' </summary>
    Private TexboxColumn() As System.Windows.Forms.DataGridTextBoxColumn
    Private ConfObject As LORVAVEX.MINETRA.CoreFoundation.eBook.CLS_EXCEL_IMPORT_CNF
    ''' <summary>
    ''' When True, ConfObject supplies the preselected sheet name, the per-column include flags,
    ''' names and types, and the book name.
    ''' </summary>
    Private useConfObject As Boolean
    ''' <summary>
    ''' Values copied into txtField1 to txtField5 in btnContinuar3 when a configuration is used and
    ''' rdoNewBook is not checked.
    ''' </summary>
    Private partialName1 As String
    Private partialName2 As String
    Private partialName3 As String
    Private partialName4 As String
    Private partialName5 As String
    ''' <summary>
    ''' A value of 1 shows the row-range notice on DataGrid1; a value of 0 makes validateGrid select
    ''' every row, whatever the user selected.
    ''' </summary>
    Private allowRowSelection As Integer
    ''' <summary>
    ''' Set from CLS_CONFIGIMPORTEXCEL.getBookId at load; zero or less closes the form.
    ''' </summary>
    Private ConfBook As Integer
#End Region

    ''' <summary>
    ''' Sole entry placed in lstSheet for any non-.xls file, and the name compared with
    ''' ConfObject.WorkSheetName for such files.
    ''' </summary>
    Private Const DbfSheetName As String = "Default"

    Friend WithEvents pnlAreaTrabajo1 As System.Windows.Forms.Panel
    Friend WithEvents pnlAreaTrabajo2 As System.Windows.Forms.Panel
    Friend WithEvents lstSheet As System.Windows.Forms.ListBox
    Friend WithEvents pnlAreaTrabajo3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlAreaTrabajo4 As System.Windows.Forms.Panel
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents txtBookName As System.Windows.Forms.TextBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents pnlAreaTrabajo5 As System.Windows.Forms.Panel
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtField5 As System.Windows.Forms.TextBox
    Friend WithEvents txtField4 As System.Windows.Forms.TextBox
    Friend WithEvents txtField3 As System.Windows.Forms.TextBox
    Friend WithEvents txtField2 As System.Windows.Forms.TextBox
    Friend WithEvents txtField1 As System.Windows.Forms.TextBox
    Friend WithEvents grpAdditionalInfo As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNewBook As System.Windows.Forms.RadioButton
    Friend WithEvents lblBookName As System.Windows.Forms.Label
    Friend WithEvents txtBook As System.Windows.Forms.TextBox
    Friend WithEvents txtTemplate As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Validates the path typed or browsed in txtFileName; an empty or blank path stops here with a
    ''' message, and the panels change only when ValidaArchivoExista succeeds and the format check
    ''' passes.
    ''' </summary>
    Private Sub btnContinuar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinuar1.Click
        If Me.txtFileName.Text.Trim.Length = 0 Then
            MessageBox.Show("Por favor especifique el nombre del archivo a importar")
            Exit Sub
        End If
        Dim fileSize As Long
        ' fileSize is passed by reference, so the support call can return the file's size along
        ' with the existence result.
        If CLS_EXCEL_SUPPORT.ValidaArchivoExista(txtFileName, fileSize) Then
            If Not CLS_EXCEL_SUPPORT.isValidExcelOrDbfFile(txtFileName.Text.Trim()) Then
                MessageBox.Show("El archivo especificado no tiene un formato de Excel o DBF valido")
                Return
            End If

            ' Shows pnlAreaTrabajo5 and disables panels 1 to 4; pnlAreaTrabajo5 itself keeps its
            ' current Enabled state.
            Me.pnlAreaTrabajo5.BringToFront()
            Me.pnlAreaTrabajo1.Enabled = False
            Me.pnlAreaTrabajo2.Enabled = False
            Me.pnlAreaTrabajo3.Enabled = False
            Me.pnlAreaTrabajo4.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Moves to the column-setup step only if readWorkSheet returns True; on failure readWorkSheet
    ''' has already shown the error, and the current panel stays as it is.
    ''' </summary>
    Private Sub btnContinuar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinuar2.Click

        If readWorkSheet(ds) Then
            Me.DataGrid2.Focus()
            Me.pnlAreaTrabajo3.Enabled = True
            Me.pnlAreaTrabajo3.BringToFront()
            Me.pnlAreaTrabajo1.Enabled = False
            Me.pnlAreaTrabajo2.Enabled = False
            Me.pnlAreaTrabajo5.Enabled = False
            Me.pnlAreaTrabajo4.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs validateGrid first; if it returns True, prepares the book-data panel in one of three
    ''' ways, and every one of them leaves txtBookName disabled.
    ''' </summary>
    Private Sub btnContinuar3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinuar3.Click
        If validateGrid() Then
            If Me.useConfObject Then
                ' The configured book name is written here, but the new-book branch below clears
                ' it again, so it stays visible only when rdoNewBook is unchecked.
                Me.txtBookName.Text = ConfObject.BookName
                Me.txtBookName.Enabled = False
                Me.lblBookName.Enabled = False

                If Me.rdoNewBook.Checked Then
                    Me.grpAdditionalInfo.Text = "Datos Obligatorios"
                    Me.grpAdditionalInfo.Enabled = True
                    Me.txtBookName.Text = ""

                    Me.txtField1.Text = ""
                    Me.txtField2.Text = ""
                    Me.txtField3.Text = ""
                    Me.txtField4.Text = ""
                    Me.txtField5.Text = ""
                Else
                    Me.grpAdditionalInfo.Text = "Datos Previamente Capturados"
                    Me.grpAdditionalInfo.Enabled = False
                    Me.txtField1.Text = Me.partialName1
                    Me.txtField2.Text = Me.partialName2
                    Me.txtField3.Text = Me.partialName3
                    Me.txtField4.Text = Me.partialName4
                    Me.txtField5.Text = Me.partialName5
                End If
            Else ' Configuracion de Inicio
                Me.grpAdditionalInfo.Text = "Datos Obligatorios"
                Me.grpAdditionalInfo.Enabled = True
                Me.txtBookName.Text = ""
                Me.txtBookName.Enabled = False
                Me.lblBookName.Enabled = False

            End If
            Me.pnlAreaTrabajo4.Enabled = True
            Me.txtBookName.Focus()
            Me.pnlAreaTrabajo4.BringToFront()
            Me.pnlAreaTrabajo1.Enabled = False
            Me.pnlAreaTrabajo2.Enabled = False
            Me.pnlAreaTrabajo5.Enabled = False
            Me.pnlAreaTrabajo3.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' An empty result from the file picker, such as a cancelled dialog, only returns focus to the
    ''' text box.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fileName As String
        Dim fileNameLen As Integer
        fileName = CLS_EXCEL_SUPPORT.getFileNameFromUser("", "")
        fileNameLen = fileName.Length
        If fileNameLen = 0 Then
            Me.txtFileName.Focus()
            Exit Sub
        Else
            ' The path is written to the text box before the length check, so an overlong path
            ' stays in the field after the notice is shown.
            Me.txtFileName.Text = fileName
            ' The format is checked only when the path fits MaxLength; an invalid format clears
            ' the field so btnContinuar1 stops at its empty-name check.
            If Me.txtFileName.MaxLength >= fileNameLen Then ' Valido segun el tamaño permitido para el campo de texto
                If Not CLS_EXCEL_SUPPORT.isValidExcelOrDbfFile(txtFileName.Text.Trim()) Then
                    txtFileName.Text = ""
                    MessageBox.Show("El archivo especificado no tiene un formato valido")
                    Return
                End If
            Else
                MessageBox.Show("La ruta del archivo se excedió el número máximo de caracteres perimitidos.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills lstSheet with the selectable sheets and replaces dataSet with the file's data. The
    ''' list order must match the table order in dataSet, because readWorkSheet uses
    ''' lstSheet.SelectedIndex as the table index.
    ''' </summary>
    Private Sub loadWorkSheets(ByRef dataSet As System.Data.DataSet, ByVal fileName As String)
        Dim WbSheet As SpreadsheetGear.IWorkbook
        Dim WSheets As SpreadsheetGear.ISheets
        Dim cont, index, sIndex As Integer
        Dim segundoCambio As Boolean = False
        Me.lstSheet.Items.Clear()

        Try
            Me.Cursor = Cursors.WaitCursor
            ' UCase makes the extension test case-insensitive, so ".xls" and ".XLS" both go
            ' through SpreadsheetGear; any other extension is read as DBF.
            If UCase(System.IO.Path.GetExtension(fileName)) = ".XLS" Then
                WbSheet = SpreadsheetGear.Factory.GetWorkbook(fileName)
                WSheets = WbSheet.Sheets
                ' GetDataSet is called with a fixed flag value cast to GetDataFlags, turning the
                ' whole workbook into the DataSet in one call.
                dataSet = WbSheet.GetDataSet(CType(7, SpreadsheetGear.Data.GetDataFlags))
                cont = WSheets.Count
                ReDim selectable(cont)
                For index = 1 To cont
                    ' Sheet names are trimmed before being listed and compared, but the match with
                    ' ConfObject.WorkSheetName is exact and case-sensitive.
                    Dim hoja As String = WSheets(index - 1).Name.Trim
                    sIndex = lstSheet.Items.Add(hoja)
                    If Me.useConfObject Then
                        If hoja = ConfObject.WorkSheetName Then
                            Me.lstSheet.SelectedIndex = sIndex
                            ' Records that the saved sheet was found, so the fallback below does
                            ' not override that selection with index 0.
                            segundoCambio = True
                        End If
                    End If
                Next
            Else
                ' A DBF file is shown as one pseudo-sheet, so cont is 1 and the DataSet holds a
                ' single table.
                cont = 1
                sIndex = lstSheet.Items.Add(DbfSheetName)
                If Me.useConfObject Then
                    If DbfSheetName = ConfObject.WorkSheetName Then
                        Me.lstSheet.SelectedIndex = sIndex
                        segundoCambio = True
                    End If
                End If
                dataSet = New DataSet()
                ' QueryDBF receives the file name without extension and its folder separately. For
                ' example, C:\data\ventas.dbf gives "ventas" and "C:\data".
                Dim f As String = System.IO.Path.GetFileNameWithoutExtension(fileName)
                Dim dir As String = System.IO.Path.GetDirectoryName(fileName)
                Dim dbfTable As DataTable = CLS_EXCEL_SUPPORT.QueryDBF(f, dir)

                dataSet.Tables.Add(dbfTable)
            End If

            ' With no match on the saved sheet, or no configuration, the first entry is selected.
            ' A workbook with zero sheets leaves nothing selected.
            If cont > 0 Then
                If Me.useConfObject = False Then
                    Me.lstSheet.SelectedIndex = 0
                Else
                    If segundoCambio = False Then
                        Me.lstSheet.SelectedIndex = 0
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Any failure, from opening the workbook or from querying the DBF, ends up here;
            ' dataSet may then be left unassigned or partly built.
            MessageBox.Show("No es posible obtener la lista de Hojas de Trabajo. Error: " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Stops early and disposes the form when no book id is configured. Otherwise it shows
    ''' pnlAreaTrabajo5 with the other panels disabled, and calls setInputFields only after the
    ''' panels are set.
    ''' </summary>
    Private Sub frmExcelImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Tag values are reset to empty strings before anything else, so they hold empty text
        ' even on the early-exit path.
        Me.txtTemplate.Tag = ""
        Me.txtBook.Tag = ""

        Me.ConfBook = CLS_CONFIGIMPORTEXCEL.getBookId()

        If Me.ConfBook <= 0 Then
            MessageBox.Show("El sistema no esta configurado para usar esta opcion", "Aviso")
            Me.Dispose()
            Return
        End If
        Me.pnlAreaTrabajo1.Enabled = False
        Me.pnlAreaTrabajo2.Enabled = False
        Me.pnlAreaTrabajo3.Enabled = False
        Me.pnlAreaTrabajo4.Enabled = False
        Me.pnlAreaTrabajo5.Enabled = True
        Me.pnlAreaTrabajo5.BringToFront()

        Me.setInputFields()
    End Sub

    ''' <summary>
    ''' Returns to pnlAreaTrabajo5; no data is cleared, so ds and the grids keep their contents.
    ''' </summary>
    Private Sub btnRegresar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegresar2.Click
        Me.pnlAreaTrabajo1.Enabled = False
        Me.pnlAreaTrabajo2.Enabled = False
        Me.pnlAreaTrabajo3.Enabled = False
        Me.pnlAreaTrabajo4.Enabled = False
        Me.pnlAreaTrabajo5.Enabled = True
        Me.pnlAreaTrabajo5.BringToFront()
    End Sub

    ''' <summary>
    ''' Returns to the sheet list from the column-setup step; the DataGrid2 setup stays until
    ''' readWorkSheet runs again and rebuilds it.
    ''' </summary>
    Private Sub btnRegresar3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegresar3.Click
        Me.pnlAreaTrabajo2.Enabled = True
        Me.lstSheet.Focus()
        Me.pnlAreaTrabajo2.BringToFront()
        Me.pnlAreaTrabajo1.Enabled = False
        Me.pnlAreaTrabajo3.Enabled = False
        Me.pnlAreaTrabajo4.Enabled = False
        Me.pnlAreaTrabajo5.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns to the column-setup step without resetting the book-data fields filled in
    ''' btnContinuar3.
    ''' </summary>
    Private Sub btnRegresar4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegresar4.Click
        Me.pnlAreaTrabajo3.Enabled = True
        Me.DataGrid2.Focus()
        Me.pnlAreaTrabajo3.BringToFront()
        Me.pnlAreaTrabajo1.Enabled = False
        Me.pnlAreaTrabajo2.Enabled = False
        Me.pnlAreaTrabajo4.Enabled = False
        Me.pnlAreaTrabajo5.Enabled = False

    End Sub

    ''' <summary>
    ''' Binds the selected sheet's table to DataGrid1 and builds the "ColType" table for DataGrid2,
    ''' with one row per source column holding the letter name, the include flag, the field name,
    ''' the type and a control-sum cell. It returns False after showing a message when any step
    ''' throws, for example when no sheet is selected and the index is -1.
    ''' </summary>
    Private Function readWorkSheet(ByRef ds As DataSet) As Boolean
        Dim tm, dt1 As DataTable
        Dim cl As DataColumn
        Dim hoja As Integer

        Dim r As DataRow
        Dim tstyle As DataGridTableStyle
        tm = New DataTable
        dt1 = New DataTable

        Try
            hoja = Me.lstSheet.SelectedIndex
            Me.Cursor = Cursors.WaitCursor
            tm = ds.Tables(hoja)
            Dim i As Integer
            ' Renames every source column in place to its spreadsheet-style letter name, taken
            ' from the 1-based position through getExcelColumnName.
            For i = 1 To tm.Columns.Count
                tm.Columns(i - 1).ColumnName = CLS_EXCEL_SUPPORT.getExcelColumnName(i)
            Next
            Me.DataGrid1.DataSource = tm.DefaultView

            'Prepara el DataSet de configuracion de tipos
            cl = New DataColumn("Columna") ' This holds the column name
            cl.DataType = System.Type.GetType("System.String")
            cl.ReadOnly = True
            dt1.Columns.Add(cl)
            cl = New DataColumn("Incluir")
            cl.DataType = System.Type.GetType("System.String")
            cl.ReadOnly = False
            dt1.Columns.Add(cl)
            cl = New DataColumn("Nombre Campo")
            cl.DataType = System.Type.GetType("System.String")
            cl.ReadOnly = False
            dt1.Columns.Add(cl)
            cl = New DataColumn("Tipo")
            cl.DataType = System.Type.GetType("System.String")
            cl.ReadOnly = False
            dt1.Columns.Add(cl)
            cl = New DataColumn("Cifra Control")
            cl.DataType = System.Type.GetType("System.String")
            cl.ReadOnly = False
            dt1.Columns.Add(cl)
            dt1.TableName = "ColType"
            ' Inicializa el renglon
            For i = 1 To tm.Columns.Count
                r = dt1.NewRow()
                r("Columna") = CLS_EXCEL_SUPPORT.getExcelColumnName(i)
                ' The source columns were renamed just above, so the default field name equals the
                ' letter name in "Columna".
                r("Nombre Campo") = tm.Columns(i - 1).ColumnName.Trim()
                r("Tipo") = "Texto"
                r("Incluir") = "Incluir"
                r("Cifra Control") = ""
                dt1.Rows.Add(r)
            Next

            ' Saved settings are applied by position: entry i sets row i, entries past the sheet's
            ' column count are skipped, and rows without an entry keep the defaults.
            If Me.useConfObject Then
                For i = 1 To ConfObject.IncludeColumn.Length

                    If i <= tm.Columns.Count Then
                        r = dt1.Rows(i - 1)
                        ' Any code other than "I" counts as excluded.
                        If ConfObject.IncludeColumn(i - 1) = "I" Then
                            r("Incluir") = "Incluir"
                        Else
                            r("Incluir") = "No Incluir"
                        End If
                        r("Nombre Campo") = ConfObject.ColumnName(i - 1)
                        ' Type codes N, T, C and F map to the four display values; any other code
                        ' leaves the default "Texto".
                        Select Case ConfObject.ColumnType(i - 1)
                            Case "N" : r("Tipo") = "Numero"
                            Case "T" : r("Tipo") = "Texto"
                            Case "C" : r("Tipo") = "Clave"
                            Case "F" : r("Tipo") = "Fecha"
                        End Select
                    End If
                Next

            End If
            ' Blocks adding and deleting rows, so DataGrid2 always has exactly one row per source
            ' column, and validateGrid relies on that when it walks the rows.
            dt1.DefaultView.AllowNew = False
            dt1.DefaultView.AllowDelete = False

            Me.DataGrid2.AllowSorting = False
            tstyle = New DataGridTableStyle
            tstyle.GridColumnStyles.Clear()
            ' The style applies only because MappingName equals the table name "ColType"; renaming
            ' the table without changing this would bring back default columns.
            tstyle.MappingName = dt1.TableName.Trim
            tstyle.AllowSorting = False

            Me.DataGrid2.TableStyles.Clear()
            Me.DataGrid2.TableStyles.Add(tstyle)

            If Not Me.useConfObject Then
                Me.GroupBox8.Enabled = True
            End If
            tstyle.GridColumnStyles.Clear()
            ' ReDim sizes the array to Columns.Count + 1 slots, and the loop fills slots 0 to 4,
            ' one per ColType column.
            ReDim TexboxColumn(dt1.Columns.Count)
            For i = 0 To dt1.Columns.Count - 1
                If i = 0 Then
                    TexboxColumn(i) = New DataGridTextBoxColumn
                    TexboxColumn(i).HeaderText = dt1.Columns(i).ColumnName
                    TexboxColumn(i).MappingName = dt1.Columns(i).ColumnName
                    TexboxColumn(i).NullText = ""
                    TexboxColumn(i).ReadOnly = True
                    TexboxColumn(i).Width = 70
                    TexboxColumn(i).TextBox.MaxLength = 4
                    tstyle.GridColumnStyles.Add(TexboxColumn(i))
                End If

                ' "Incluir" is read-only for typing, yet IncColumn_Keydown and the menu handlers
                ' write the cell directly, so only the I, N and Space keys or the menu change it.
                If i = 1 Then
                    TexboxColumn(i) = New DataGridTextBoxColumn
                    TexboxColumn(i).HeaderText = dt1.Columns(i).ColumnName
                    TexboxColumn(i).MappingName = dt1.Columns(i).ColumnName
                    TexboxColumn(i).NullText = ""
                    TexboxColumn(i).ReadOnly = True
                    TexboxColumn(i).Width = 100
                    TexboxColumn(i).TextBox.MaxLength = 20
                    TexboxColumn(i).TextBox.ContextMenu = ContextMenu2
                    AddHandler TexboxColumn(i).TextBox.KeyDown, AddressOf IncColumn_Keydown
                    ' Leave hides the editing TextBox when focus moves away.
                    AddHandler TexboxColumn(i).TextBox.Leave, AddressOf IncColumn_LEAVE
                    tstyle.GridColumnStyles.Add(TexboxColumn(i))
                End If

                ' "Nombre Campo" is the only column edited by free typing, limited to 50
                ' characters; validateGrid later trims it and replaces spaces with underscores.
                If i = 2 Then
                    TexboxColumn(i) = New DataGridTextBoxColumn
                    TexboxColumn(i).HeaderText = dt1.Columns(i).ColumnName
                    TexboxColumn(i).MappingName = dt1.Columns(i).ColumnName
                    TexboxColumn(i).NullText = ""
                    TexboxColumn(i).Width = 200
                    TexboxColumn(i).TextBox.MaxLength = 50
                    tstyle.GridColumnStyles.Add(TexboxColumn(i))
                End If
                ' "Tipo" is read-only like "Incluir" and changes through typeColumn_Keydown or
                ' ContextMenu1.
                If i = 3 Then
                    TexboxColumn(i) = New DataGridTextBoxColumn
                    TexboxColumn(i).HeaderText = dt1.Columns(i).ColumnName
                    TexboxColumn(i).MappingName = dt1.Columns(i).ColumnName
                    TexboxColumn(i).NullText = ""
                    TexboxColumn(i).ReadOnly = True
                    TexboxColumn(i).Width = 100
                    TexboxColumn(i).TextBox.MaxLength = 20
                    TexboxColumn(i).TextBox.ContextMenu = ContextMenu1
                    AddHandler TexboxColumn(i).TextBox.KeyDown, AddressOf typeColumn_Keydown
                    tstyle.GridColumnStyles.Add(TexboxColumn(i))
                End If
                ' "Cifra Control" is read-only; the validateGrid error message sends the user to
                ' this column.
                If i = 4 Then
                    TexboxColumn(i) = New DataGridTextBoxColumn
                    TexboxColumn(i).HeaderText = dt1.Columns(i).ColumnName
                    TexboxColumn(i).MappingName = dt1.Columns(i).ColumnName
                    TexboxColumn(i).NullText = ""
                    TexboxColumn(i).ReadOnly = True
                    TexboxColumn(i).Width = 100
                    TexboxColumn(i).TextBox.MaxLength = 20
                    tstyle.GridColumnStyles.Add(TexboxColumn(i))
                End If
            Next

            Me.DataGrid2.DataSource = dt1.DefaultView

            Me.Cursor = Cursors.Default
            Return True

        Catch ex As Exception
            MessageBox.Show("No es posible leer la Hoja de Trabajo:" & ex.Message)
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

#Region "Propietario de las Columnas en DataGrid "

    ''' <summary>
    ''' Returns the next type in the cycle Texto, Clave, Fecha, Numero, then back to Texto, reading
    ''' the value from DataGrid2's current cell. Any other value returns "???".
    ''' </summary>
    Private Function getNextTypeValue(ByVal cell As DataGridCell) As String
        Dim currValue As String

        currValue = Me.DataGrid2.Item(Me.DataGrid2.CurrentRowIndex, Me.DataGrid2.CurrentCell.ColumnNumber).ToString()
        If currValue = "Texto" Then Return "Clave"
        If currValue = "Clave" Then Return "Fecha"
        If currValue = "Numero" Then Return "Texto"
        If currValue = "Fecha" Then Return "Numero"
        Return "???"
    End Function
    ''' <summary>
    ''' Toggles between "Incluir" and "No Incluir" for the current cell; any other value returns an
    ''' empty string.
    ''' </summary>
    Private Function getNextIncValue(ByVal cell As DataGridCell) As String
        Dim currValue As String

        currValue = Me.DataGrid2.Item(Me.DataGrid2.CurrentRowIndex, Me.DataGrid2.CurrentCell.ColumnNumber).ToString()
        If currValue = "Incluir" Then Return "No Incluir"
        If currValue = "No Incluir" Then Return "Incluir"
        Return ""
    End Function

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click, _
        MenuItem2.Click, _
        MenuItem3.Click, _
        MenuItem4.Click
        ' The clicked item's Text becomes the cell value, and the same text goes into the column's
        ' editing TextBox so the open editor shows the new value.
        Me.DataGrid2.Item(Me.DataGrid2.CurrentRowIndex, Me.DataGrid2.CurrentCell.ColumnNumber) = sender.Text
        Me.TexboxColumn(Me.DataGrid2.CurrentCell.ColumnNumber).TextBox.Text = sender.Text
    End Sub
    Private Sub MenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem5.Click, MenuItem6.Click

        Me.DataGrid2.Item(Me.DataGrid2.CurrentRowIndex, Me.DataGrid2.CurrentCell.ColumnNumber) = sender.Text
        Me.TexboxColumn(Me.DataGrid2.CurrentCell.ColumnNumber).TextBox.Text = sender.Text
    End Sub
    ''' <summary>
    ''' C, F, N and T set the type directly, and Space moves to the next one in the cycle. Every
    ''' key, including ones the Select ignores, writes the TextBox text back to the current cell.
    ''' </summary>
    Private Sub typeColumn_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.C
                sender.text = "Clave"
            Case Keys.F
                sender.text = "Fecha"
            Case Keys.N
                sender.text = "Numero"
            Case Keys.T
                sender.text = "Texto"
            Case Keys.Space
                sender.text = Me.getNextTypeValue(Me.DataGrid2.CurrentCell)
            Case Else
        End Select

        Me.DataGrid2.Item(Me.DataGrid2.CurrentRowIndex, Me.DataGrid2.CurrentCell.ColumnNumber) = sender.Text
    End Sub
    Private Sub IncColumn_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.I
                sender.text = "Incluir"
            Case Keys.N
                sender.text = "No Incluir"
            Case Keys.Space
                sender.text = Me.getNextIncValue(Me.DataGrid2.CurrentCell)
            Case Else
        End Select

        Me.DataGrid2.Item(Me.DataGrid2.CurrentRowIndex, Me.DataGrid2.CurrentCell.ColumnNumber) = sender.Text
    End Sub

    Private Sub IncColumn_LEAVE(ByVal sender As Object, ByVal e As EventArgs)
        sender.hide()
    End Sub

#End Region
#Region "validateGrid"

    ''' <summary>
    ''' Checks the DataGrid2 setup, makes sure DataGrid1 has rows selected, then returns the result
    ''' of performCalcs. Each failure shows a message and returns False, and the cursor is restored
    ''' in Finally.
    ''' </summary>
    Private Function validateGrid() As Boolean
        Dim it, index, counter, inc2, lastIndex As Integer
        Dim colName As String
        Dim fndsel As Boolean
        Dim strColumns As String = ""
        Dim arrColumns() As String
        Me.Cursor = Cursors.WaitCursor

        Try

            counter = 0
            index = DataGrid2.DataSource.count
            For it = 1 To index
                ' Only rows marked "Incluir" are checked; excluded rows may keep empty or
                ' duplicate names.
                If CStr(Me.DataGrid2.Item(it - 1, 1)) = "Incluir" Then
                    counter += 1
                    colName = Me.DataGrid2.Item(it - 1, 2).ToString.Trim()
                    ' Spaces become underscores and the cleaned name is written back to the grid,
                    ' so "Fecha Alta" and "Fecha_Alta" count as the same name in the duplicate
                    ' check.
                    colName = colName.Replace(" ", "_")
                    Me.DataGrid2.Item(it - 1, 2) = colName
                    If colName.Trim().Length = 0 Then
                        Me.DataGrid2.CurrentRowIndex = it - 1
                        MessageBox.Show("Los nombres de las columnas no pueden estar vacios", "Aviso")
                        Return False
                    End If

                    If ModFunciones.isReservedName(colName.Trim) Then
                        Me.DataGrid2.CurrentRowIndex = it - 1
                        MessageBox.Show("El nombre de la columna '" & colName.Trim & "' es reservado. Por favor cambielo", "Aviso")
                        Return False
                    End If

                    ' Every included name is followed by a comma, so the list always ends with
                    ' one.
                    strColumns &= colName.Trim & ","
                End If
            Next

            If counter < 1 Then
                MessageBox.Show("Debe incluir por lo menos una columna", "Aviso")

                Return False
            End If

            ' The trailing comma makes Split return one extra empty item, so lastIndex equals the
            ' number of names. For example, "A,B,a," gives four items and lastIndex 3, and the
            ' loops compare A with B, A with a, and B with a; "A" and "a" match because both sides
            ' are upper-cased.
            arrColumns = strColumns.Split(","c)
            lastIndex = (arrColumns.Length() - 1)
            For it = 1 To lastIndex
                For inc2 = it + 1 To lastIndex
                    If arrColumns(it - 1).ToUpper() = arrColumns(inc2 - 1).ToUpper() Then
                        ' it - 1 is the position among the included names, which equals the grid
                        ' row only when every earlier row is included.
                        Me.DataGrid2.CurrentRowIndex = it - 1
                        MessageBox.Show("El nombre de la columna '" & arrColumns(it - 1) & "' esta repetido. Por favor cambielo", "Aviso")
                        Return False
                    End If
                Next
            Next

            fndsel = False
            index = DataGrid1.DataSource.count

            For it = 1 To index
                If DataGrid1.IsSelected(it - 1) Then
                    fndsel = True
                    Exit For
                End If
            Next

            ' With no rows selected, or with allowRowSelection at 0, every row of DataGrid1 is
            ' selected, so performCalcs works on the whole sheet.
            If Not fndsel Or allowRowSelection = 0 Then
                index = DataGrid1.DataSource.count

                For it = 1 To index
                    DataGrid1.Select(it - 1)
                Next
            End If

            Dim result As Boolean
            ' performCalcs receives both grids, so it sees both the row selection in DataGrid1 and
            ' the column setup in DataGrid2.
            result = CLS_EXCEL_SUPPORT.performCalcs(DataGrid1, DataGrid2)
            If Not result Then
                MessageBox.Show("Hay errores en los datos, favor de revisar los mensajes de la columna 'Cifra Control'")
            End If
            Return result
        Catch ex As Exception
            MessageBox.Show("Error en validateGrid: " + ex.Message)
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

#End Region

#Region "Generate Business Logic"

    ''' <summary>
    ''' Book generation runs only when validateBookName returns True; otherwise nothing changes.
    ''' </summary>
    Private Sub btnContinuar4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinuar4.Click
        If validateBookName() Then
            generateBook()
        End If
    End Sub

#End Region
#Region "Stage DataBase routines"

    Private Sub DataGrid2_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid2.GotFocus

    End Sub
    ''' <summary>
    ''' The row-range hint appears only when allowRowSelection is 1, and either grid's LostFocus
    ''' clears it.
    ''' </summary>
    Private Sub DataGrid1_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid1.GotFocus
        If Me.allowRowSelection = 1 Then
            Me.lblNotice.Text = "Puede limitar el rango de renglones seleccionando solamente aquellos que desea incluir en la importacion"
        Else
            Me.lblNotice.Text = ""
        End If
    End Sub
    Private Sub DataGrid2_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid2.LostFocus
        Me.lblNotice.Text = ""
    End Sub
    Private Sub DataGrid1_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid1.LostFocus
        Me.lblNotice.Text = ""
    End Sub

#End Region

End Class
End Namespace
