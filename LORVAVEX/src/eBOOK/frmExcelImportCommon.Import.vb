' Imports selected rows of an Excel or DBF file into a numbered book table through a wizard of
' panels. performStep1 checks the file and the chosen template or book, builds ConfObject, sets
' useConfObject and lists the worksheets. Double-clicking a sheet loads it into ds and shows the
' column grid. generateBook then creates or reuses the book, turns every selected DataGrid1 row
' into an insert, and runs those inserts in batches. It then updates the book's counters, can
' register the book and attach the original file, and finally calls saveConfObject. ConfObject
' must be set by performStep1 before generateBook or saveConfObject read it.
Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Imports SpreadsheetGear
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports DevExpress.XtraEditors

Namespace eBOOK
Partial Public Class frmExcelImportCommon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, the next Activated event runs the one-time SpreadsheetGear check and then clears
    ''' the flag.
    ''' </summary>
    Dim inicio As Boolean
    ''' <summary>
    ''' Set by performStep1 to the template code padded to three digits, so 7 becomes "007".
    ''' </summary>
    Dim TemplatePrefix As String

    ''' <summary>
    ''' When checked, generateBook stores the source file as an attachment of the book. performStep1
    ''' unchecks and disables it for files over 3,000,000 bytes.
    ''' </summary>
    Friend WithEvents chkKeepOriginal As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Progress label that generateBook updates while it deletes, processes and saves rows.
    ''' </summary>
    Friend WithEvents lblNotice4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hint label for the file name box, cleared when focus moves to the step 1 buttons.
    ''' </summary>
    Friend WithEvents lblNotice1 As System.Windows.Forms.Label
    ''' <summary>
    ''' When checked on the configuration path, generateBook deletes every existing row of the
    ''' book's dbENC table before inserting.
    ''' </summary>
    Friend WithEvents chkApplyZap As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Writes one dbENC row per selected grid row, with the values in the same order as the column
    ''' list in enc_marcador. A batch that fails can stop the run, and Cancel rolls back through
    ''' deleteProgress. The form is disposed only when the final update returns 0.
    ''' </summary>
    Private Sub generateBook()
        Dim plantilla As New CLS_PLANTILLA()
        Dim bloque As New CLS_BLOQUE()
        Dim cve_doc, cve_bloq As Integer
        Dim sql_enc, sql_det, sql_aux As String

        sql_enc = ""
        sql_det = ""
        sql_aux = ""


        Dim i, j, contador As Integer
        Dim cmd As String
        Dim nReng, DataCount, LotCount As Integer
        Dim cveColumn() As Integer = Nothing
        Dim tipoColumn() As String = Nothing
        Dim enc_marcador As String = ""
        Dim batchLength As Integer = 500
        Dim batchLow, batchHig As Integer
        Dim FalloError As Integer = 0
        Dim FalloMostrado As Integer = 0
        Dim seleccionados As String = ""
        Dim arr() As String

        Dim fecha As DateTime

        Try
            ' A book name is required before anything is written.
            If txtBookName.Text.Trim.Length = 0 Then
                MessageBox.Show("Debe especificar el nombre del Book a generar", "Aviso ")
                Exit Sub
            End If
            Dim columnCount As Integer = DirectCast(DataGrid1.DataSource, DataView).Table.Columns.Count
            DataCount = DataGrid1.DataSource.count

            ' Collects the selected row indices as text. If rows 0 and 2 are selected this gives
            ' "0,2,", and Split returns {"0","2",""}, so the reselect loop below stops at Length -
            ' 1 to skip the trailing empty item.
            For i = 1 To DataCount
                If DataGrid1.IsSelected(i - 1) Then
                    seleccionados = seleccionados & i - 1 & ","
                End If
            Next
            arr = seleccionados.Split(",")

            For i = 1 To arr.Length - 1
                DataGrid1.Select(arr(i - 1))
            Next
            Cursor = Cursors.WaitCursor

            ' Without a configuration, a new template is inserted and CreateBookStructure supplies
            ' the column count, codes, types and header list. A code of 0 or below stops the
            ' import.
            If Not (useConfObject) Then
                plantilla.DESC_DOC = txtTemplate.Text.Trim
                cve_doc = plantilla.insert()
                If cve_doc <= 0 Then
                    MessageBox.Show("Ocurrio un error al tratar de importar el archivo (Insercion de Plantilla)", "Aviso")
                    Exit Sub
                End If

                cve_bloq = CreateBookStructure(bloque, cve_doc, nReng, LotCount, cveColumn, enc_marcador, tipoColumn)
                If cve_bloq <= 0 Then Exit Sub

            Else
                ' With a configuration, the template code always comes from ConfObject. The book
                ' is new only when rdoNewBook is checked, and the column data is always rebuilt
                ' from ConfObject.
                cve_doc = ConfObject.templateCode
                If rdoNewBook.Checked Then
                    cve_bloq = CreateBookStructure(bloque, cve_doc, nReng, LotCount, cveColumn, enc_marcador, tipoColumn)
                    If cve_bloq <= 0 Then Exit Sub

                Else
                    cve_bloq = ConfObject.bookCode
                End If

                nReng = ConfObject.ColumnCode.Length
                cveColumn = ConfObject.ColumnCode
                ' tipoColumn stays parallel to ColumnCode because j counts only included columns.
                ' For example, ColumnType {"T","N","F"} with IncludeColumn {"I","N","I"} gives
                ' {"Texto","Fecha"}.
                ReDim tipoColumn(0 To cveColumn.Length - 1)
                j = 0
                For i = 0 To ConfObject.ColumnType.Length - 1
                    If ConfObject.IncludeColumn(i) = "I" Then
                        If ConfObject.ColumnType(i) = "T" Then tipoColumn(j) = "Texto"
                        If ConfObject.ColumnType(i) = "C" Then tipoColumn(j) = "Clave"
                        If ConfObject.ColumnType(i) = "N" Then tipoColumn(j) = "Numero"
                        If ConfObject.ColumnType(i) = "F" Then tipoColumn(j) = "Fecha"
                        j += 1
                    End If
                Next
                enc_marcador = ""
                Dim s As String
                ' Builds the extra insert columns from the DataGrid2 rows marked "Incluir", each
                ' bracket-quoted with a leading comma, such as ",[Cliente],[Monto]". Their order
                ' must match the value order produced per row below.
                For i = 1 To DataGrid2.DataSource.count
                    If DataGrid2(i - 1, 1).ToString.Trim = "Incluir" Then
                        s = DataGrid2(i - 1, 2).ToString.Trim
                        enc_marcador &= "," & quoteColumnName(s)
                    End If
                Next
                ' The delete runs before any insert, so an import with chkApplyZap checked
                ' replaces the book's contents instead of adding to them.
                If chkApplyZap.Checked Then
                    cmd = "delete dbENC" & cve_bloq & ";"
                    lblNotice4.Text = "Eliminando informacion existente"
                    contador = SqlHelper.ExecuteNonQuery(cmd, CONFIG.SystemConnectionString)
                    lblNotice4.Text = ""
                End If
            End If

            ' The batch size depends on the total grid row count, not on the number of selected
            ' rows.
            batchLength = getBatchLength(DataGrid1.DataSource.count)
            batchLow = 1

            ' Shared statement prefix: fixed audit columns plus the included columns, with values
            ' for book code, two server timestamps, the user's initials twice, three zeros and a
            ' 1. Each row appends its own values and the closing parenthesis.
            sql_enc = "insert into dbENC" & cve_bloq & " (cve_bloq,fha_alta,fha_cambio,usuario,ultimousr,actualizado,numdocpadre,blqpadre,cont_enc" & enc_marcador & ") " _
                & "values (" & cve_bloq & ",getDate(),getDate(),'" & gUSUARIO.Iniciales & "','" & gUSUARIO.Iniciales & "',0,0,0,1"

            sql_aux = ""
            ' With 250 rows and a batch of 100 this shows "Procesando renglones 1 al 100". IIf
            ' caps the upper bound at the row count.
            lblNotice4.Text = "Procesando renglones " & batchLow & " al " & IIf(batchLow + batchLength - 1 < DataGrid1.DataSource.count, batchLow + batchLength - 1, DataGrid1.DataSource.count)
            For i = 1 To DataGrid1.DataSource.count
                ' Lets the form repaint and handle input during long imports.
                Application.DoEvents()
                If DataGrid1.IsSelected(i - 1) Then
                    sql_det = ""

                    ' Column j reads the grid cell at cveColumn(j - 1), so the value lines up with
                    ' the j-th name in enc_marcador.
                    For j = 1 To nReng
                        ' Text and key values are escaped and written inside single quotes.
                        If tipoColumn(j - 1) = "Texto" Or tipoColumn(j - 1) = "Clave" Then
                            sql_det = sql_det & ",'" & CLS_EXCEL_SUPPORT.sqlEscape(DataGrid1(i - 1, cveColumn(j - 1)).ToString.Trim) & "'"
                        End If
                        ' Numbers go in unquoted, and any cell that IsNumeric rejects becomes 0,
                        ' so the row is still inserted.
                        If tipoColumn(j - 1) = "Numero" Then

                            Dim v = CLS_EXCEL_SUPPORT.sqlEscape(DataGrid1(i - 1, cveColumn(j - 1)).ToString.Trim)
                            If IsNumeric(v) Then
                                Dim w As Double = v
                                sql_det = sql_det & "," & w
                            Else
                                sql_det = sql_det & ",0"
                            End If

                        End If
                        ' Dates are read as month/day/year. With a one-digit month and a two-digit
                        ' day, the first slash is at 1-based position 2, so mes takes one
                        ' character. pos2 is then 5, dia is Substring(2, 2), and ano is everything
                        ' after index 5.
                        If tipoColumn(j - 1) = "Fecha" Then
                            Dim dateError As Boolean = False
                            Dim auxFecha As String = CLS_EXCEL_SUPPORT.sqlEscape(DataGrid1(i - 1, cveColumn(j - 1)).ToString.Trim)
                            Dim dia, mes, ano As String

                            If auxFecha.Length > 0 Then
                                Dim pos1, pos2 As Integer

                                pos1 = InStr(auxFecha, "/")
                                If pos1 <= 0 Then
                                    dateError = True
                                Else
                                    mes = auxFecha.Substring(0, pos1 - 1)
                                    pos2 = InStr(pos1 + 1, auxFecha, "/")
                                    If pos2 <= 0 Then
                                        dateError = True
                                    Else
                                        dia = auxFecha.Substring(pos1, pos2 - pos1 - 1)
                                        ano = auxFecha.Substring(pos2)
                                        If Not IsNumeric(ano) Then dateError = True
                                        If Not IsNumeric(mes) Then dateError = True
                                        If Not IsNumeric(dia) Then dateError = True
                                        ' The DateTime constructor throws on values such as month
                                        ' 13 or day 0. That marks the cell as an error instead of
                                        ' aborting the row.
                                        Try
                                            fecha = New DateTime(ano, mes, dia)
                                        Catch ex As Exception
                                            dateError = True
                                        End Try
                                        If IsNothing(fecha) Then dateError = True
                                    End If
                                End If

                                ' A valid date is rewritten as a quoted MM/dd/yyyy value. An empty
                                ' or malformed cell becomes null.
                                If Not dateError Then
                                    sql_det = sql_det & ",'" & Format(fecha, "MM/dd/yyyy") & "'"
                                Else
                                    sql_det = sql_det & ",null"
                                End If
                            Else
                                sql_det = sql_det & ",null"
                            End If


                        End If

                    Next
                    sql_aux = sql_aux & sql_enc & sql_det & ");"
                    ' i is the grid row position, including unselected rows, so batches are
                    ' flushed by grid position. A flushed batch can therefore hold fewer
                    ' statements than batchLength.
                    If i Mod batchLength = 0 Then
                        batchHig = i
                        lblNotice4.Text = "Grabando renglones " & batchLow & " al " & batchHig
                        lblNotice4.Text = ""

                        ' Any exception from the batch is turned into -1 so the prompt below can
                        ' handle it.
                        Try
                            contador = SqlHelper.ExecuteNonQuery(sql_aux, CONFIG.SystemConnectionString)
                        Catch ex As Exception
                            contador = -1
                        End Try

                        ' FalloError records that any batch failed. Yes keeps prompting on later
                        ' failures, No silences further prompts, and Cancel removes the partial
                        ' book through deleteProgress and closes the form.
                        If contador < 0 Then FalloError = 1
                        If (contador < 0) AndAlso (FalloMostrado = 0) Then
                            Dim respuesta = MessageBox.Show("No se pudieron insertar unos datos del archivo Excel o DBF correspondientes a los renglones " & batchLow & "-" & batchHig _
                                & "." & vbCrLf & "Para continuar  presione 'Si/Yes'" _
                                & vbCrLf & "Para continuar sin que el sistema vuelva a preguntar presione 'No'" _
                                & vbCrLf & "Para cancelar el proceso presione 'Cancelar/Cancel'", _
                                "Aviso", MessageBoxButtons.YesNoCancel)
                            If respuesta = DialogResult.No Then
                                FalloMostrado = 1
                            ElseIf respuesta = DialogResult.Cancel Then
                                CLS_EXCEL_SUPPORT.deleteProgress(cve_bloq, cve_doc, Nothing)
                                Me.Dispose()
                                Exit Sub
                            End If
                        End If
                        ' Clears the buffer and moves the reported range to start after the
                        ' flushed position.
                        sql_aux = ""
                        batchLow = i + 1
                        lblNotice4.Text = "Procesando renglones " & batchLow & " al " & IIf(batchLow + batchLength - 1 < DataGrid1.DataSource.count, batchLow + batchLength - 1, DataGrid1.DataSource.count)

                    End If

                End If
            Next i
            ' Flushes the statements left after the last full batch, reporting the grid row count
            ' as the range end.
            If sql_aux.Length > 0 Then
                batchHig = DataGrid1.DataSource.count()
                Try
                    contador = SqlHelper.ExecuteNonQuery(sql_aux, CONFIG.SystemConnectionString)
                Catch ex As Exception
                    contador = -1
                End Try
                If contador < 0 Then FalloError = 1
                If (contador < 0) AndAlso (FalloMostrado = 0) Then
                    If MessageBox.Show("No se pudieron insertar unos datos del archivo Excel o DBF correspondientes a los renglones " & batchLow & "-" & batchHig _
                        & "." & vbCrLf & "Para intentar continuar con los siguientes renglones presione 'OK'" _
                        & vbCrLf & "Para cancelar el proceso presione 'Cancelar/Cancel'", _
                        "Aviso", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                        CLS_EXCEL_SUPPORT.deleteProgress(cve_bloq, cve_doc, Nothing)
                        Me.Dispose()
                        Exit Sub
                    End If
                End If
            End If

            lblNotice4.Text = "Actualizando datos de book"

            ' Sets num_doc to each row's cve_enc and advances the book's FOL_ACT by the total grid
            ' row count, selected or not.
            sql_aux = "Update dbENC" & cve_bloq & " set num_doc=cve_enc;UPDATE dbCONF_BLOQ set FOL_ACT=FOL_ACT+" _
                & DataGrid1.DataSource.count & " Where cve_bloq=" & cve_bloq & ";"

            contador = SqlHelper.ExecuteNonQuery(sql_aux, CONFIG.SystemConnectionString)
            ' Any nonzero result shows a warning. The finishing branches below complete and
            ' dispose the form only when contador is 0.
            If contador <> 0 Then
                MessageBox.Show("No fue posible actualizar unos datos en tabla dbENC" & cve_bloq, "Aviso")
            End If

            lblNotice4.Text = ""
            ' Only a newly created book, on either path, is registered in dbMAESTRA with its dbENC
            ' and dbDET table names.
            If (Not useConfObject) Or (useConfObject And rdoNewBook.Checked) Then
                sql_aux = "insert into dbMAESTRA (cve_bloq,id_doc,tab_enc,tab_det) values (" & cve_bloq & "," & cve_doc & ",'dbENC" & cve_bloq & "','dbDET" & cve_bloq & "');"
                contador = SqlHelper.ExecuteNonQuery(sql_aux, CONFIG.SystemConnectionString)
                If contador <> 0 Then
                    MessageBox.Show("No fue posible insertar datos en dbMAESTRA", "Aviso")
                End If
            End If

            ' The whole file is read into memory, which is why performStep1 limits this option to
            ' files of 3,000,000 bytes or less. The file extension is stored as ContentType.
            If chkKeepOriginal.Checked Then
                Dim fileInfo As New FileInfo(txtFileName.Text)
                Dim attachInfo As New CLS_FileAttachInfo()
                attachInfo.ProgramSec = "dbCONF_BLOQ"
                attachInfo.IdSec = cve_bloq
                Dim fs As New FileStream(fileInfo.FullName, FileMode.Open, FileAccess.Read)
                attachInfo.FileName = txtFileName.Text
                attachInfo.ContentType = fileInfo.Extension
                attachInfo.IdSec = cve_bloq
                attachInfo.ProgramSec = "dbCONF_BLOQ"
                attachInfo.AttachDate = Now
                ' VB array bounds are inclusive, so Length - 1 gives exactly Length bytes.
                Dim fileBytes(fileInfo.Length - 1) As Byte
                fs.Read(fileBytes, 0, fs.Length)
                fs.Close()
                attachInfo.FileData = fileBytes
                Dim fileAttach As New CLS_FileAttach()
                fileAttach.ConnectionString = Configuracion.connectionString
                fileAttach.Save(attachInfo)
            End If

            ' On the new-template path, a partial failure lets the user cancel and roll back. On
            ' the configuration path, the error is only reported, and the configuration is still
            ' saved before the form closes.
            If Not (useConfObject) Then
                If contador = 0 Then
                    If FalloError Then
                        If (MessageBox.Show("El Book de Captura se creo correctamente, sin embargo, ocurrio por lo menos un error en la importacion de datos del archivo Excel o DBF." & vbCrLf _
                            & "Presione 'OK' para continuar y 'Cancelar/Cancel' para cancelar el proceso", "Aviso", MessageBoxButtons.OKCancel) = DialogResult.Cancel) Then
                            CLS_EXCEL_SUPPORT.deleteProgress(cve_bloq, cve_doc, Nothing)
                            Me.Dispose()
                            Exit Sub
                        End If
                    End If
                    saveConfObject(cve_bloq, cve_doc, cveColumn)
                    MessageBox.Show("Book '" & txtBookName.Text.Trim & "' creado correctamente con clave " & cve_bloq & ".", "Aviso")
                    Me.Dispose()
                End If
            Else
                If contador = 0 Then
                    If FalloError Then
                        MessageBox.Show("Ocurrio por lo menos un error en la importacion de datos del archivo Excel o DBF.", "Aviso")
                        saveConfObject(cve_bloq, cve_doc, cveColumn)
                        Me.Dispose()
                        Exit Sub
                    End If
                    saveConfObject(cve_bloq, cve_doc, cveColumn)
                    MessageBox.Show("Book '" & txtBookName.Text.Trim & "' creado dentro del esquema de Plantilla Comun correctamente", "Aviso")
                    Me.Dispose()
                End If


            End If

        Catch ex As Exception
            ' Any unexpected exception is shown with its stack trace, and Finally always restores
            ' the cursor.
            MessageBox.Show("Error en generateBook: " & ex.Message & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' F4 opens the same file picker as the Examinar button.
    ''' </summary>
    Private Sub txtFileName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFileName.KeyUp
        If e.KeyCode = Keys.F4 Then
            btnBrowse_Click(sender, e)
        End If
    End Sub

    Private Sub txtFileName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.GotFocus
        lblNotice1.Text = "Presione boton 'Examinar' o F4 para ayuda en seleccion de archivos"
    End Sub

    Private Sub txtFileName_lostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.LostFocus
        lblNotice1.Text = ""
    End Sub

    ''' <summary>
    ''' Moving focus to any step 1 button clears the file name hint.
    ''' </summary>
    Private Sub btnBrowse_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.GotFocus
        lblNotice1.Text = ""
    End Sub

    Private Sub btnContinuar1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuar1.GotFocus
        lblNotice1.Text = ""
    End Sub

    Private Sub btnSalir1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalir1.GotFocus
        lblNotice1.Text = ""
    End Sub

    ''' <summary>
    ''' Runs only on the first activation after inicio is set. It creates a SpreadsheetGear workbook
    ''' to prove the library loads, and if that fails it tells the user a DLL is needed and closes
    ''' the form.
    ''' </summary>
    Private Sub frmExcelImport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If inicio Then
            inicio = False
            Cursor = Cursors.WaitCursor
            Try
                Dim dummy As SpreadsheetGear.IWorkbook
                dummy = SpreadsheetGear.Factory.GetWorkbook
            Catch ex As Exception
                MessageBox.Show("Para utilizar esta opcion se requiere instalar un archivo DLL." & _
                                vbCrLf & "Por favor descarguelo de la pagina de internet de Minetra, en la seccion 'Descargas'", "Aviso")
                Me.Dispose()
            Finally
                Cursor = Cursors.Default
            End Try

            txtFileName.Text = ""

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Returns to the step 1 panel with focus on the file name.
    ''' </summary>
    Private Sub btnRegresar5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegresar5.Click
        txtFileName.Focus()
        pnlAreaTrabajo1.BringToFront()
    End Sub


    Private Sub btnContinuar5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuar5.Click
        performStep1()
    End Sub


    ''' <summary>
    ''' Copies the column grid into ConfObject as arrays indexed by DataGrid2 row, then saves them.
    ''' The letter codes match the ones generateBook decodes, and any type other than Clave, Numero
    ''' or Texto is stored as "F".
    ''' </summary>
    Private Sub saveConfObject(ByVal bookCode As Integer, ByVal templateCode As Integer, ByVal includedColumns() As Integer)
        Try
            Dim campo As Integer
            Dim vInclude(0 To DataGrid2.DataSource.Count - 1) As String
            Dim vname(0 To DataGrid2.DataSource.Count - 1) As String
            Dim valias(0 To DataGrid2.DataSource.Count - 1) As String

            ConfObject.BookName = txtBookName.Text.Trim
            ConfObject.bookCode = bookCode
            ConfObject.templateCode = templateCode
            ConfObject.lastFileImported = txtFileName.Text.Trim
            ConfObject.lastImportDate = Now
            ' Needs a selected worksheet. An index of -1 throws here and ends up in the catch
            ' message below.
            ConfObject.WorkSheetName = lstSheet.Items(lstSheet.SelectedIndex).ToString
            ConfObject.ColumnCode = includedColumns

            Dim s As String
            For campo = 1 To DataGrid2.DataSource.Count
                If DataGrid2(campo - 1, 1).ToString = "Incluir" Then
                    vInclude(campo - 1) = "I"
                Else
                    vInclude(campo - 1) = "N"
                End If
                vname(campo - 1) = DataGrid2(campo - 1, 2).ToString.Trim
                s = DataGrid2(campo - 1, 3).ToString
                If s = "Clave" Then
                    valias(campo - 1) = "C"
                ElseIf s = "Numero" Then
                    valias(campo - 1) = "N"
                ElseIf s = "Texto" Then
                    valias(campo - 1) = "T"
                Else
                    valias(campo - 1) = "F"
                End If
            Next

            ConfObject.ColumnName = vname
            ConfObject.ColumnType = valias
            ConfObject.IncludeColumn = vInclude
            ConfObject.saveConf()

        Catch ex As Exception
            MessageBox.Show("Error en saveconfobject: " & ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Wraps a column name in brackets and doubles any closing bracket, so "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Function quoteColumnName(ByVal name As String) As String
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Tiers by row count: 50 rows give batches of 2, 250 give 100, and 5000 give 500.
    ''' </summary>
    Private Function getBatchLength(ByVal count As Integer) As Integer
        If count < 100 Then
            Return 2
        ElseIf count < 1000 Then
            Return 100
        Else
            Return 500
        End If
    End Function

    ''' <summary>
    ''' Escape closes the form, the same as the Salir buttons.
    ''' </summary>
    Private Sub frmExcelImport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' "Salir" of every step closes the form, as Escape does.
    ''' </summary>
    Private Sub btnSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalir1.Click, btnSalir2.Click, _
        btnSalir3.Click, btnSalir4.Click, btnSalir5.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' readWorkSheet loads the sheet into ds. Only on success is the column grid panel shown, with
    ''' every other panel disabled.
    ''' </summary>
    Private Sub lstSheet_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSheet.DoubleClick
        If readWorkSheet(ds) Then
            pnlAreaTrabajo3.Enabled = True
            DataGrid2.Focus()
            pnlAreaTrabajo3.BringToFront()
            pnlAreaTrabajo1.Enabled = False
            pnlAreaTrabajo2.Enabled = False
            pnlAreaTrabajo4.Enabled = False
            pnlAreaTrabajo5.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs the step 1 checks in order: file exists, valid Excel or DBF format, then a non-empty
    ''' Tag on whichever template or book box is enabled. Each failure shows a message and leaves
    ''' the wizard on step 1.
    ''' </summary>
    Private Sub performStep1()
        Dim fsize As Long

        If txtFileName.Text.Trim.Length = 0 Then
            MessageBox.Show("Por favor especifique el nombre del archivo Excel o DBF a importar")
            Exit Sub
        End If
        If CLS_EXCEL_SUPPORT.ValidaArchivoExista(txtFileName, fsize) Then
            If CLS_EXCEL_SUPPORT.isValidExcelOrDbfFile(txtFileName.Text.Trim) Then
                ' Above 3,000,000 bytes, keeping the original file is turned off and locked.
                If fsize > 3000000 Then
                    chkKeepOriginal.Checked = False
                    chkKeepOriginal.Enabled = False
                Else
                    chkKeepOriginal.Enabled = True
                End If
                If txtTemplate.Enabled Then
                    If txtTemplate.Tag.trim.length = 0 Then
                        txtTemplate.Text = ""
                        MessageBox.Show("Por favor especifique el nombre de la plantilla")
                        txtTemplate.Focus()
                        Exit Sub
                    End If
                End If
                If txtBook.Enabled Then
                    If txtBook.Tag.Trim.Length = 0 Then
                        txtBook.Text = ""
                        MessageBox.Show("Por favor especifique el nombre del book")
                        txtBook.Focus()
                        Exit Sub
                    End If
                End If

                ' A new book builds ConfObject from the template Tag alone. An existing book uses
                ' the book Tag, the template Tag and the book name. Both branches leave
                ' useConfObject True.
                If rdoNewBook.Checked = True Then
                    pnlAreaTrabajo2.Enabled = True
                    pnlAreaTrabajo4.Enabled = True
                    useConfObject = False
                    txtBookName.Text = ""
                    loadWorkSheets(ds, txtFileName.Text.Trim)
                    lstSheet.Focus()
                    pnlAreaTrabajo2.BringToFront()
                    pnlAreaTrabajo1.Enabled = False
                    pnlAreaTrabajo3.Enabled = False
                    pnlAreaTrabajo4.Enabled = False
                    pnlAreaTrabajo5.Enabled = False
                    ConfObject = New CLS_EXCEL_IMPORT_CNF(txtTemplate.Tag)
                    useConfObject = True
                Else
                    ConfObject = New CLS_EXCEL_IMPORT_CNF(txtBook.Tag, txtTemplate.Tag, txtBook.Text.Trim)
                    useConfObject = True
                End If


                ' Both paths then show the worksheet list with every other step panel disabled.
                TemplatePrefix = Format(ConfObject.templateCode, "000")

                pnlAreaTrabajo2.Enabled = True
                loadWorkSheets(ds, txtFileName.Text.Trim)
                lstSheet.Focus()
                pnlAreaTrabajo2.BringToFront()
                pnlAreaTrabajo1.Enabled = False
                pnlAreaTrabajo3.Enabled = False
                pnlAreaTrabajo4.Enabled = False
                pnlAreaTrabajo5.Enabled = False

            Else
                MessageBox.Show("El archivo especificado no tiene un formato valido")
            End If
        End If

    End Sub

    Private Sub lstConf_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' A double-click opens the file picker, the same as F4.
    ''' </summary>
    Private Sub txtFileName_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileName.DoubleClick
        btnBrowse_Click(sender, e)
    End Sub


End Class
End Namespace
