' Imports the Excel-import form's helper logic, which prepares and creates a "book" from a
' spreadsheet. The user either picks a common template for a new book or an existing book through
' F4 lookups. The text boxes for these are blocked from typing, and their Tag holds the chosen key
' only after a lookup. A template's configuration supplies up to five prompted fields, which are
' checked against lookup records in validateBookName. Their values, each cut or padded to four
' characters, are appended to TemplatePrefix to form the book name. CreateBookStructure then
' inserts the book, inserts one capture control per grid row marked "Incluir", and creates the
' dbENC/dbDET tables suffixed with the new book code.
Imports System.Data
Imports SpreadsheetGear
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.EVRERA.Funciones
Imports LORVAVEX.EVRERA.DataAccess.SqlHelper
Imports SpreadsheetGear.Data
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports System.Windows.Forms

Namespace eBOOK
Partial Public Class frmExcelImportCommon
    Inherits System.Windows.Forms.Form

#Region "Variable declarations"
    ''' <summary>
    ''' Holds the sheet read by getRawDataTable; it keeps its previous value when the read fails,
    ''' because the assignment is the last step inside the Try.
    ''' </summary>
    Dim rawDataTable As System.Data.DataTable
#End Region

    ''' <summary>
    ''' These labels show the prompts set by setConfFields, and an empty label text is what makes
    ''' the matching txtField box hidden and skipped by validateBookName.
    ''' </summary>
    Friend WithEvents lblField5 As System.Windows.Forms.Label
    Friend WithEvents lblField4 As System.Windows.Forms.Label
    Friend WithEvents lblField3 As System.Windows.Forms.Label
    Friend WithEvents lblField2 As System.Windows.Forms.Label
    Friend WithEvents lblField1 As System.Windows.Forms.Label
    Friend WithEvents grpAction As System.Windows.Forms.GroupBox
    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents btnViewFile As System.Windows.Forms.Button

#Region "Form's methods"

    ''' <summary>
    ''' Gets raw data contained in the specified Excel file
    ''' </summary>
    ''' <param name="fileName">File Name to read</param>
    ''' <param name="selectedIndex">Selected sheet index</param>
    ''' <remarks>This method assigns the full data table to variabler rawDatatable</remarks>
    Private Sub getRawDataTable(ByVal fileName As String, ByVal selectedIndex As Integer)

        ' The Finally restores the cursor even when opening or reading the workbook throws; the
        ' error is only shown in a message box, so callers cannot tell a failed read from a
        ' successful one except by rawDataTable.
        Try
            Cursor = Cursors.WaitCursor

            'Open Excel file with first sheet active
            Dim workbook As IWorkbook = Factory.GetWorkbook(fileName)

            'Get values ds with first sheet active
            Dim sheets As SpreadsheetGear.ISheets = workbook.Sheets
            ' GetDataSet yields one DataTable per worksheet, and FormattedText makes each cell
            ' arrive as its displayed text rather than its typed value, so numbers and dates come
            ' back as strings.
            Dim ds As DataSet = workbook.GetDataSet(GetDataFlags.FormattedText)
            ' selectedIndex is zero-based into the worksheet tables; an index at or past the sheet
            ' count throws and lands in the Catch.
            rawDataTable = ds.Tables(selectedIndex)

            Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show("Error en funcion getRawDataTable: " & ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Text's events & methods"

    ''' <summary>
    ''' Shared by all five field boxes; the name is rebuilt in full on every change, with each part
    ''' fixed at four characters. For example, field texts "AB" and "MEXICO" with the rest empty
    ''' give TemplatePrefix &amp; "AB  " &amp; "MEXI" followed by twelve spaces. Clearing the boxes
    ''' in setConfFields also fires this handler.
    ''' </summary>
    Private Sub txtFieldX_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField1.TextChanged, txtField2.TextChanged, txtField3.TextChanged, txtField4.TextChanged, txtField5.TextChanged
        txtBookName.Text = TemplatePrefix & getNormalizedString(txtField1.Text.Trim) & getNormalizedString(txtField2.Text.Trim) & getNormalizedString(txtField3.Text.Trim) & getNormalizedString(txtField4.Text.Trim) & getNormalizedString(txtField5.Text.Trim)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the new book code, or a value of zero or less on failure: the insert's own result
    ''' when it is not positive, or -1 on any exception. The ByRef outputs describe the included
    ''' grid rows for the caller. insertFields is appended to, never reset, and the arrays are only
    ''' resized when at least one row is included. Grid columns 1, 2 and 3 hold the action text
    ''' ("Incluir"), the field name and the field type.
    ''' </summary>
    Private Function CreateBookStructure(ByRef book As CLS_BLOQUE, ByVal templateCode As Integer, ByRef totalIncludedColumns As Integer, ByRef totalColumns As Integer, ByRef includedColumns() As Integer, ByRef insertFields As String, ByRef includedTypes() As String) As Integer

        Dim j, i, bookCode, SS As Integer
        Dim si As Integer

        ' Dimiensiones del control
        Dim FiBase As Integer = 5  ' Renglon en Donde Inicia la forma
        Dim CoBase As Integer = 5  ' Columna en Donde inicia la Forma
        Dim ChBase As Integer = 20 ' Alto Global de los Controles
        ' Controls are laid out in columns of Col_Parm fields: i is the X position and j the Y
        ' position. Each field moves down ChBase, and after every tenth field Y returns to CoBase
        ' and X moves right by CuBase. Fields 1 to 10 land at (5,5) through (5,185), and field 11
        ' at (245,5).
        Dim CuBase As Integer = 240  ' Ancho de Cada Campo
        Dim Cont As Integer = 0    ' Numero de campos
        Dim I_Tab As Integer = 0  ' Numero de Tab
        Dim Col_Parm As Integer = 10  ' Numero de Campos de la forma

        ' Last letter handed to a numeric field; it starts empty so getNextLetter is first called
        ' with "". contadorOrden numbers the numeric fields 0, 1, 2 in grid order.
        Dim letraHastaAhora As String = ""
        Dim contadorOrden As Integer = 0

        ' Dimensiones del Control
        Dim LargoBase As Integer = 112

        Dim NombreCampo, TipoCampo As String

        Dim Operacion As String = ""

        Try
            ' Insert book
            book.CVE_DOC = templateCode
            book.DES_BLOQ = txtBookName.Text.Trim
            book.EXCEL = True
            book.partialName1 = getNormalizedString(txtField1.Text.Trim)
            book.partialName2 = getNormalizedString(txtField2.Text.Trim)
            book.partialName3 = getNormalizedString(txtField3.Text.Trim)
            book.partialName4 = getNormalizedString(txtField4.Text.Trim)
            book.partialName5 = getNormalizedString(txtField5.Text.Trim)
            ' The book is inserted before anything else because its code names both tables; a
            ' non-positive code stops the method before any control or table is created.
            bookCode = book.insert
            If (bookCode <= 0) Then
                MessageBox.Show("Ocurrio un error al tratar de importar el archivo (Insercion de Book)", "Aviso")
                Return bookCode
            End If

            ' Creacion de controles de captura

            i = FiBase
            j = CoBase

            ' One pass per grid row; SS is one-based, so the row index used with DataGrid2.Item is
            ' SS - 1.
            For SS = 1 To DataGrid2.DataSource.count
                If DataGrid2.Item(SS - 1, 1).ToString.Trim = "Incluir" Then
                    Cont = Cont + 1
                    NombreCampo = DataGrid2.Item(SS - 1, 2).ToString.Trim
                    TipoCampo = DataGrid2.Item(SS - 1, 3).ToString.Trim
                    Dim EncControl As New CLS_CONTROLBASE
                    EncControl.TipoCampo = TipoCampo.Trim.ToUpper
                    EncControl.ID_Plantilla = templateCode
                    EncControl.Descripcion = NombreCampo.Trim.ToLower
                    EncControl.Location = New System.Drawing.Point(i, j)
                    EncControl.TabIndex = I_Tab
                    EncControl.Width = LargoBase
                    EncControl.Nombre = NombreCampo
                    ' The type is upper-cased before this test, so "Numero" from the grid matches;
                    ' only numeric fields receive a letter and a calculation order.
                    If EncControl.TipoCampo.Trim = "NUMERO" Then ' Para darle su nombre del Control
                        ' Si es un campo numerico, identificamos su numero y lo guardamos
                        letraHastaAhora = CLS_EXCEL_SUPPORT.getNextLetter(letraHastaAhora)
                        EncControl.Letra = letraHastaAhora
                        EncControl.OrdenCalculo = contadorOrden
                        contadorOrden += 1
                    End If
                    EncControl.Insert()

                    ' Tab indexes advance by 4 per included field, not by 1.
                    I_Tab = I_Tab + 4   'Acumulador de TAB'S
                    If Cont Mod Col_Parm = 0 Then
                        j = CoBase
                        i = i + CuBase
                    Else
                        j = j + ChBase 'ACUMULACION AL EJE Y
                    End If
                    EncControl = Nothing
                End If
            Next

            ' Creacion de tablas
            Operacion = "CREATE TABLE dbENC" & bookCode & " (" & book.sqlCamposENC
            For SS = 1 To DataGrid2.DataSource.count
                If DataGrid2.Item(SS - 1, 1).ToString.Trim = "Incluir" Then
                    'En Columns se guardan los numeros de columnas que fueron requeridas
                    ReDim Preserve includedColumns(si)
                    ReDim Preserve includedTypes(si)
                    includedColumns(si) = SS - 1
                    NombreCampo = DataGrid2.Item(SS - 1, 2).ToString.Trim
                    TipoCampo = DataGrid2.Item(SS - 1, 3).ToString.Trim
                    includedTypes(si) = TipoCampo
                    Dim tipoSQL As String
                    ' The mapping compares the grid text exactly, with no upper-casing: Clave maps
                    ' to char(50), Texto to varchar(1000), Fecha to datetime and Numero to float.
                    If TipoCampo = "Clave" Then
                        tipoSQL = "char(50)"
                    End If
                    If TipoCampo = "Texto" Then
                        tipoSQL = "varchar(1000)"
                    End If
                    If TipoCampo = "Fecha" Then
                        tipoSQL = "datetime"
                    End If
                    If TipoCampo = "Numero" Then
                        tipoSQL = "float"
                    End If
                    ' Doubling "]" keeps a name inside the bracketed identifier, so a field named
                    ' A]B becomes [A]]B]; insertFields receives the raw name without brackets.
                    Operacion &= ",[" & NombreCampo.Replace("]", "]]") & "] " & tipoSQL & " null"
                    insertFields &= "," & NombreCampo
                    si += 1
                End If
            Next
            Operacion &= ");"
            ' totalIncludedColumns equals the length of both arrays, while totalColumns counts
            ' every grid row, included or not.
            totalIncludedColumns = si
            totalColumns = DataGrid2.DataSource.count

            ' The detail table gets only the fixed column list from sqlCamposDET, with no
            ' per-field columns.
            Operacion &= "CREATE TABLE dbDET" & bookCode & " (" & book.sqlCamposDET & ");"

            SqlHelper.ExecuteNonQuery(Operacion, CONFIG.SystemConnectionString)
            Return bookCode


        Catch ex As Exception
            MessageBox.Show("Error en CreateBookStructure: " & ex.Message)
            Return -1
        End Try

    End Function


#Region "Aux Functions"

    ''' <summary>
    ''' Choosing to update a book moves focus to the book box, whose lookup is then one F4 or
    ''' double-click away.
    ''' </summary>
    Private Sub rdoUpdateBook_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoUpdateBook.CheckedChanged
        setInputFields()
        txtBook.Focus()
    End Sub

    Private Sub rdoNewBook_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoNewBook.CheckedChanged
        setInputFields()
    End Sub

    ''' <summary>
    ''' New-book mode enables the template lookup and disables the book lookup and the zap option;
    ''' update mode reverses all three. The action group is enabled as soon as either radio button
    ''' changes.
    ''' </summary>
    Private Sub setInputFields()
        If rdoNewBook.Checked = True Then            ' Create New Book - Only common templates
            chkApplyZap.Enabled = False
        Else
            chkApplyZap.Enabled = True
        End If
        grpAction.Enabled = True

        lblTemplate.Text = "Plantilla Comun a Utilizar:"

        If rdoNewBook.Checked = True Then
            lblTemplate.Enabled = True
            txtTemplate.Enabled = True
            lblBook.Enabled = False
            txtBook.Enabled = False
        Else
            lblTemplate.Enabled = False
            txtTemplate.Enabled = False
            lblBook.Enabled = True
            txtBook.Enabled = True
        End If
    End Sub

    Private Sub txtTemplate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemplate.GotFocus
        lblNotice1.Text = "Presione F4 para ayuda en seleccion de Plantillas Comunes"
    End Sub

    Private Sub txtTemplate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemplate.LostFocus
        lblNotice1.Text = ""
    End Sub

    Private Sub txtBook_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBook.GotFocus
        lblNotice1.Text = "Presione F4 para ayuda en seleccion de books"
    End Sub

    Private Sub txtBook_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBook.LostFocus
        lblNotice1.Text = ""
    End Sub

    ''' <summary>
    ''' Any text change clears the stored key, so a Tag is only set right after a lookup; the
    ''' lookups assign Text before Tag for this reason.
    ''' </summary>
    Private Sub txtBook_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBook.TextChanged
        sender.tag = ""
    End Sub

    Private Sub txtBook_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBook.KeyDown
        If e.KeyCode = Keys.F4 Then
            BookHelp()
        End If
    End Sub

    ''' <summary>
    ''' ayudaF4x_ shows a lookup over every book, seeded with the current text, and returns the
    ''' chosen row or Nothing. Nothing leaves all current values as they were.
    ''' </summary>
    Private Sub BookHelp()
        Dim dt As New DataTable
        Try
            Cursor = Cursors.WaitCursor
            Dim dr As DataRow
            dr = ayudaF4x_(CLS_EXCEL_IMPORT_LIST.getAllBookList(), txtBook.Text, "Ayuda de Books", "des_bloq", _
                           "Descripcion", "", "", "", "", "", "")
            If (dr IsNot Nothing) Then
                ' Text must be set before Tag, because setting Text fires txtBook_TextChanged,
                ' which clears the Tag.
                txtBook.Text = dr("DES_BLOQ").ToString.Trim
                txtBook.Tag = dr("CVE_BLOQ").ToString.Trim
                ' Only the template's Tag is set here; txtTemplate.Text is not changed, so its
                ' TextChanged handler does not clear this key.
                txtTemplate.Tag = dr("ID_DOC").ToString.Trim
                ' Assign partial names
                Dim theBook As New CLS_BLOQUE(txtBook.Tag)
                partialName1 = theBook.partialName1.Trim
                partialName2 = theBook.partialName2.Trim
                partialName3 = theBook.partialName3.Trim
                partialName4 = theBook.partialName4.Trim
                partialName5 = theBook.partialName5.Trim
            End If

        Catch ex As Exception
            ' The book is taken only with its partial names, so a failure leaves none chosen.
            txtBook.Tag = ""
            MessageBox.Show("Error en funcion BookHelp: " & ex.Message, "Error")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup pattern as BookHelp, over the common templates only. A chosen row sets Text
    ''' before Tag, then loads that template's field prompts.
    ''' </summary>
    Private Sub TemplateHelp()
        Dim dt As New DataTable
        Try
            Cursor = Cursors.WaitCursor
            Dim dr As DataRow
            dr = ayudaF4x_(CLS_EXCEL_IMPORT_LIST.getAllCommonTemplatesList(), txtTemplate.Text, "Ayuda de Plantillas", "desc_doc", _
                           "Descripcion", "", "", "", "", "", "")
            If (dr IsNot Nothing) Then
                txtTemplate.Text = dr("DESC_DOC").ToString.Trim
                txtTemplate.Tag = dr("ID_DOC").ToString.Trim
                ' The Tag string is converted to the Integer TemplateId parameter on the call.
                setConfFields(ConfBook, txtTemplate.Tag)
            End If

        Catch ex As Exception
            ' The template is taken only with its fields, so a failure leaves none chosen.
            txtTemplate.Tag = ""
            MessageBox.Show("Error en funcion TemplateHelp: " & ex.Message, "Error")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub txtTemplate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTemplate.KeyDown
        If e.KeyCode = Keys.F4 Then
            TemplateHelp()
        End If
    End Sub

    Private Sub txtBook_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBook.DoubleClick
        BookHelp()
    End Sub

    Private Sub txtTemplate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemplate.DoubleClick
        TemplateHelp()
    End Sub

    ''' <summary>
    ''' All five prompts, keys and texts are cleared first, so nothing from a previously chosen
    ''' template remains. Each configuration row is then placed by its ListOrder value: rows with
    ''' values outside 1 to 5 are ignored, and for a repeated value the later row wins. An empty
    ''' configuration leaves every field hidden.
    ''' </summary>
    Private Sub setConfFields(ByVal ConfBook As Integer, ByVal TemplateId As Integer)
        Dim theConfBook As New CLS_BLOQUE(ConfBook)
        Dim dt As New DataTable

        lblField1.Text = ""
        txtField1.Tag = ""
        txtField1.Text = ""
        lblField2.Text = ""
        txtField2.Tag = ""
        txtField2.Text = ""
        lblField3.Text = ""
        txtField3.Tag = ""
        txtField3.Text = ""
        lblField4.Text = ""
        txtField4.Tag = ""
        txtField4.Text = ""
        lblField5.Text = ""
        txtField5.Tag = ""
        txtField5.Text = ""

        If Not theConfBook Is Nothing Then
            dt = CLS_CONFIGIMPORTEXCEL.getConfigTable2(TemplateId)
            Try
                Cursor = Cursors.WaitCursor
                For rows As Integer = 1 To dt.Rows.Count
                    If dt.Rows(rows - 1).Item("ListOrder") = 1 Then
                        lblField1.Text = dt.Rows(rows - 1).Item("Prompt")
                        ' HelpId stored in the Tag is the key later passed to getRecordByKey in
                        ' validateBookName and to CLS_TAB_EST in DespliegaAyudaF4.
                        txtField1.Tag = dt.Rows(rows - 1).Item("HelpId")
                    End If
                    If dt.Rows(rows - 1).Item("ListOrder") = 2 Then
                        lblField2.Text = dt.Rows(rows - 1).Item("Prompt")
                        txtField2.Tag = dt.Rows(rows - 1).Item("HelpId")
                    End If
                    If dt.Rows(rows - 1).Item("ListOrder") = 3 Then
                        lblField3.Text = dt.Rows(rows - 1).Item("Prompt")
                        txtField3.Tag = dt.Rows(rows - 1).Item("HelpId")
                    End If
                    If dt.Rows(rows - 1).Item("ListOrder") = 4 Then
                        lblField4.Text = dt.Rows(rows - 1).Item("Prompt")
                        txtField4.Tag = dt.Rows(rows - 1).Item("HelpId")
                    End If
                    If dt.Rows(rows - 1).Item("ListOrder") = 5 Then
                        lblField5.Text = dt.Rows(rows - 1).Item("Prompt")
                        txtField5.Tag = dt.Rows(rows - 1).Item("HelpId")
                    End If
                Next
                ' Desplegar/ocultar campos controles
                If lblField1.Text.Length = 0 Then
                    txtField1.Visible = False
                Else
                    txtField1.Visible = True
                End If
                If lblField2.Text.Length = 0 Then
                    txtField2.Visible = False
                Else
                    txtField2.Visible = True
                End If
                If lblField3.Text.Length = 0 Then
                    txtField3.Visible = False
                Else
                    txtField3.Visible = True
                End If
                If lblField4.Text.Length = 0 Then
                    txtField4.Visible = False
                Else
                    txtField4.Visible = True
                End If
                If lblField5.Text.Length = 0 Then
                    txtField5.Visible = False
                Else
                    txtField5.Visible = True
                End If
                ' The whole group is hidden when no prompt was configured, and shown again when the
                ' template chosen has one.
                If lblField1.Text.Length = 0 And lblField2.Text.Length = 0 And lblField3.Text.Length = 0 And _
                    lblField4.Text.Length = 0 And lblField5.Text.Length = 0 Then
                    grpAdditionalInfo.Visible = False
                Else
                    grpAdditionalInfo.Visible = True
                End If

            Catch ex As Exception
                MessageBox.Show("Error en funcion setConfFields: " & ex.Message, "Error")
            Finally
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Despliega la ayuda F4 de las tablas estandar que tengan provisto
    ''' el objeto CLS_TAB_EST. NO FUNCIONAL PARA EL MODULO
    ''' </summary>
    Private Sub DespliegaAyudaF4(ByVal Ctrl As Object, ByVal EsF4 As Boolean)
        Dim dr As DataRow
        Dim NewField As String = ""

        Try
            Dim ClsTE As New CLS_TAB_EST(Ctrl.tag)
            dr = ClsTE.showSimpleHelp

            If dr IsNot Nothing Then
                NewField = ClsTE.CAMPO1
                Dim TypeName As Type = dr(NewField).GetType()

                ' String and date values are written as trimmed text. This branch also reads
                ' NUM_DOC from the row, so a row without that column raises an error, which is
                ' shown in the message box.
                If TypeName.Equals(Type.GetType("System.String")) Or TypeName.Equals(Type.GetType("System.DateTime")) Then
                    Ctrl.text = dr(NewField).ToString.Trim
                    Dim CodeDoc As String = dr("NUM_DOC")
                    Dim TargetDocumentName As String = Ctrl.tag
                Else
                    Ctrl.Text = dr(NewField)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función DespliegaAyudaF4(): " & ex.Message & " : " & vbCrLf & ex.StackTrace, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the owning user of the database object named tabEst and returns "owner.name".
    ''' Quotes are doubled inside the literal. With several matching rows the last one read wins,
    ''' and with none the result is "".
    ''' </summary>
    Private Function EncOwnerDatos_(ByVal tabEst As String) As String
        Dim dts As CLS_DATA = New CLS_DATA(CONFIG.SystemConnectionString)
        Dim dse As New DataSet("DSOwner")
        Dim sqlselect As String
        Dim Ower As String = ""

        sqlselect = ("SELECT U.NAME FROM SYSUSERS U, SYSOBJECTS O WHERE O.NAME='" + (Replace(tabEst, "'", "''") & "'") + "")
        sqlselect &= " AND U.UID=O.UID"
        dts.SetDataAdapter_(sqlselect)
        dts.DataAdapter.Fill(dse, "Owner")
        Dim dataRow As DataRow
        For Each dataRow In dse.Tables("Owner").Rows
            Ower = dataRow(0) & "." & tabEst
        Next
        Return Ower
    End Function

    ''' <summary>
    ''' F4 and double-click both open the lookup for whichever of the five boxes raised the event.
    ''' </summary>
    Private Sub txtField1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtField1.KeyDown, _
                txtField2.KeyDown, txtField3.KeyDown, txtField4.KeyDown, txtField5.KeyDown
        If e.KeyCode = Keys.F4 Then
            DespliegaAyudaF4(sender, True)
        End If
    End Sub

    Private Sub txtField1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField1.DoubleClick, _
                txtField2.DoubleClick, txtField3.DoubleClick, txtField4.DoubleClick, txtField5.DoubleClick
        DespliegaAyudaF4(sender, True)
    End Sub

    ''' <summary>
    ''' One hint label serves all five fields; it is cleared again when focus leaves.
    ''' </summary>
    Private Sub txtField1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField1.GotFocus, _
                txtField2.GotFocus, txtField3.GotFocus, txtField4.GotFocus, txtField5.GotFocus
        lblNotice4.Text = "Presione F4 para ayuda acerca de este campo"
    End Sub

    Private Sub txtField1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField1.LostFocus, _
                txtField2.LostFocus, txtField3.LostFocus, txtField4.LostFocus, txtField5.LostFocus
        lblNotice4.Text = ""
    End Sub

    ''' <summary>
    ''' Printable characters and Backspace are swallowed, so the template text and its Tag can only
    ''' come from TemplateHelp.
    ''' </summary>
    Private Sub txtTemplate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtTemplate.KeyPress
        If Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        Else
            If e.KeyChar = ControlChars.Back Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fields are checked in order 1 to 5, and only those both visible and enabled. Each must be
    ''' non-blank and must match a record for its HelpId; the first failure focuses that box and
    ''' returns False. The full trimmed value is checked, even though only its first four characters
    ''' reach the book name.
    ''' </summary>
    Private Function validateBookName() As Boolean
        Try
            Cursor = Cursors.WaitCursor
            Dim dt As DataTable

            If txtField1.Visible And txtField1.Enabled Then
                If txtField1.Text.Trim.Length = 0 Then
                    MessageBox.Show("Favor de especificar valor de '" & lblField1.Text & "'", "Aviso")
                    txtField1.Focus()
                    Return False
                Else
                    dt = CLS_CONFIGIMPORTEXCEL.getRecordByKey(txtField1.Tag, txtField1.Text.Trim)
                    If dt Is Nothing Or dt.Rows.Count = 0 Then
                        MessageBox.Show("El valor de '" & lblField1.Text & "' es invalido. Favor de revisar", "Aviso")
                        txtField1.Focus()
                        Return False
                    End If
                End If
            End If


            If txtField2.Visible And txtField2.Enabled Then
                If txtField2.Text.Trim.Length = 0 Then
                    MessageBox.Show("Favor de especificar valor de '" & lblField2.Text & "'", "Aviso")
                    txtField2.Focus()
                    Return False
                Else
                    dt = CLS_CONFIGIMPORTEXCEL.getRecordByKey(txtField2.Tag, txtField2.Text.Trim)
                    If dt Is Nothing Or dt.Rows.Count = 0 Then
                        MessageBox.Show("El valor de '" & lblField2.Text & "' es invalido. Favor de revisar", "Aviso")
                        txtField2.Focus()
                        Return False
                    End If
                End If
            End If

            If txtField3.Visible And txtField3.Enabled Then
                If txtField3.Text.Trim.Length = 0 Then
                    MessageBox.Show("Favor de especificar valor de '" & lblField3.Text & "'", "Aviso")
                    txtField3.Focus()
                    Return False
                Else
                    dt = CLS_CONFIGIMPORTEXCEL.getRecordByKey(txtField3.Tag, txtField3.Text.Trim)
                    If dt Is Nothing Or dt.Rows.Count = 0 Then
                        MessageBox.Show("El valor de '" & lblField3.Text & "' es invalido. Favor de revisar", "Aviso")
                        txtField3.Focus()
                        Return False
                    End If
                End If
            End If

            If txtField4.Visible And txtField4.Enabled Then
                If txtField4.Text.Trim.Length = 0 Then
                    MessageBox.Show("Favor de especificar valor de '" & lblField4.Text & "'", "Aviso")
                    txtField4.Focus()
                    Return False
                Else
                    dt = CLS_CONFIGIMPORTEXCEL.getRecordByKey(txtField4.Tag, txtField4.Text.Trim)
                    If dt Is Nothing Or dt.Rows.Count = 0 Then
                        MessageBox.Show("El valor de '" & lblField4.Text & "' es invalido. Favor de revisar", "Aviso")
                        txtField4.Focus()
                        Return False
                    End If
                End If
            End If

            If txtField5.Visible And txtField5.Enabled Then
                If txtField5.Text.Trim.Length = 0 Then
                    MessageBox.Show("Favor de especificar valor de '" & lblField5.Text & "'", "Aviso")
                    txtField5.Focus()
                    Return False
                Else
                    dt = CLS_CONFIGIMPORTEXCEL.getRecordByKey(txtField5.Tag, txtField5.Text.Trim)
                    If dt Is Nothing Or dt.Rows.Count = 0 Then
                        MessageBox.Show("El valor de '" & lblField5.Text & "' es invalido. Favor de revisar", "Aviso")
                        txtField5.Focus()
                        Return False
                    End If
                End If
            End If

            ' Validar el nombre del book
            If txtBookName.Text.Trim.Length = 0 Then
                MessageBox.Show("Favor de especificar el nombre del book", "Aviso")
                Return False
            ElseIf rdoNewBook.Checked Then
                Dim oBook = New CLS_Book()
                Dim bookId As Integer = oBook.GetId(txtBookName.Text.Trim)
                ' GetId returning a positive id means a book with this exact trimmed name already
                ' exists.
                If bookId > 0 Then
                    MessageBox.Show("Ya existe un book con ese mismo nombre. Favor de revisar", "Aviso")
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show("Error en funcion validateBookName: " & ex.Message)
            Return False
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' As with txtBook, a typed or programmatic text change invalidates the stored template key.
    ''' </summary>
    Private Sub txtTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemplate.TextChanged
        sender.tag = ""
    End Sub

    ''' <summary>
    ''' Same input block as the template box, so the book's key in Tag always matches a lookup
    ''' choice.
    ''' </summary>
    Private Sub txtBook_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtBook.KeyPress
        If Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        Else
            If e.KeyChar = ControlChars.Back Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives every name part a fixed width of four characters. Longer text is cut, so "MEXICO"
    ''' becomes "MEXI"; shorter text is right-padded with spaces, so "AB" becomes "AB  " and ""
    ''' becomes four spaces. The argument must not be Nothing, since its Length is read.
    ''' </summary>
    Private Function getNormalizedString(ByVal s As String) As String
        Dim maxCharsInBookname As Integer = 4
        maxCharsInBookname = 4 ' 5 - 1
        Dim normalized As String
        If s.Length > maxCharsInBookname Then
            normalized = s.Substring(0, maxCharsInBookname)
        ElseIf s.Length < maxCharsInBookname Then
            normalized = s.PadRight(maxCharsInBookname)
        Else
            normalized = s
        End If
        getNormalizedString = normalized
    End Function

#End Region

    ''' <summary>
    ''' A non-blank name is required, then the file must exist, then it must pass the Excel 97-2003
    ''' or DBF format check; only then is the file opened outside the form. ValidaArchivoExista also
    ''' returns the size through fileSize.
    ''' </summary>
    Private Sub btnViewFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewFile.Click
        If txtFileName.Text.Trim.Length = 0 Then
            MessageBox.Show("Por favor especifique el nombre del archivo Excel o DBF a visualizar")
            txtFileName.Focus()
            Exit Sub
        End If
        Dim fileSize As Long
        If CLS_EXCEL_SUPPORT.ValidaArchivoExista(txtFileName, fileSize) Then
            ' Validate uploaded file is Excel standard
            If CLS_EXCEL_SUPPORT.isValidExcelOrDbfFile(txtFileName.Text.Trim) = False Then
                MessageBox.Show("El archivo especificado no tiene un formato valido. Debe ser Excel 97-2003 o DBF")
                Exit Sub
            End If
            MessageBox.Show("A continuacion se abrira el archivo de Excel o DBF." & vbCrLf & _
                        "Si requiere hacer modificaciones no olvide salvarlas y cerrar Excel o el programa que este usando." _
                            & vbCrLf & "Al terminar presione el boton 'Continuar'", "Aviso")
            CLS_EXCEL_SUPPORT.showExcelFile(txtFileName.Text.Trim)
        End If

    End Sub

    ''' <summary>
    ''' The view button is usable only while a non-blank file name is present.
    ''' </summary>
    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        If txtFileName.Text.Trim.Length = 0 Then
            btnViewFile.Enabled = False
        Else
            btnViewFile.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The calculation work is delegated entirely to performCalcs, which receives both grids.
    ''' </summary>
    Private Sub btnCalcs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalcs.Click
        Cursor = Cursors.WaitCursor
        CLS_EXCEL_SUPPORT.performCalcs(DataGrid1, DataGrid2)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the documentation page in the browser, passing the assembly name and this form's Name
    ''' as query parameters.
    ''' </summary>
    Private Sub DocumentationButton_Click(sender As Object, e As EventArgs) Handles DocumentationButton.Click
        Dim url = String.Format("http://www.docs-portal.example/Extranet/FindDocumentation.aspx?MN={0}&FN={1}",
                                My.Resources.AssemblyName, Name)
        System.Diagnostics.Process.Start("IExplore.exe", url)
    End Sub
End Class
End Namespace
