Imports System.Data
Imports System.IO
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBOOK

''' <summary>
''' Shared helpers for Windows Forms screens: keystroke and text filters that keep only characters
''' from an allowed set, a table-existence query on the system connection, a launcher for external
''' executables, late-bound Excel export and open routines, and a dashboard dialog chooser. The
''' export routines start Excel through CreateObject, write a header row and then one worksheet row
''' per DataRow. Column order comes either from the grid's first table style or from a field-name
''' array. Most routines catch errors and show them in a MessageBox instead of throwing, so callers
''' get a default result such as False or an empty string. The module holds no fields, so nothing is
''' shared between calls.
''' </summary>
Module MOD_FUNCIONES

    ''------------------------------------------------------------------------------------
    ''propósito: validar solo dígitos
    ''------------------------------------------------------------------------------------
    Public Function SoloNumeros(ByVal Keyascii As Short, ByVal texto As String) As Short
        'INGRESA SOLO NUMERO EN UN textBox DEPENDIENDO DE LA TECLA QUE SE LE PASE
        '**para los decimales se debe pasar keyascii 46

        If InStr("1234567890", Chr(Keyascii)) = 0 Then
            ' Any character outside the ten digits maps to 0, which callers can treat as a
            ' rejected key; for example Keyascii 65 ('A') gives 0 and 55 ('7') gives 55.
            SoloNumeros = 0
        Else
            SoloNumeros = Keyascii
        End If

        ' This check runs after the digit test and overrides it. Backspace (8) and Enter (13)
        ' always pass. The period (46) passes only while texto has no period yet, so typing a
        ' period into "12.5" returns 0.
        Select Case Keyascii
            Case 8 'borrar
                SoloNumeros = Keyascii
            Case 13 'enter
                SoloNumeros = Keyascii
            Case 46
                If InStr(texto, ".") = 0 Then
                    SoloNumeros = Keyascii
                End If
        End Select

    End Function

    ''' <summary>
    ''' Returns the trimmed text of the box with every character outside the letter, digit and
    ''' underscore set dropped, keeping order; the box itself is not changed. For "  Ab-c 1 " the
    ''' result is "Abc1", because the inner space and the hyphen are dropped.
    ''' </summary>
    Public Function CaracteresPermitidos(ByVal campotexto As TextBox) As String

        ' Esta función aceptará por defecto TODAS las letras mayúsculas y minúsculas
        ' sin tilde, TODOS los dígitos y EL subguión. Si deseas que uno sólo de estos
        ' caracateres no sea aceptado, elimínalo de la siguiente línea (Algo si se
        ' quita) y si deseas añadir algún carácter especial, agrégalo (Algo no).
        Dim CaracteresValidos As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ_1234567890"
        Dim Cadena As String = ""
        Dim Posicion As Integer

        For Posicion = 1 To campotexto.Text.Trim.Length
            ' InStr returns a 1-based position, so any nonzero value counts as True. The loop
            ' bound and the Mid calls both use the trimmed text, which keeps positions aligned.
            If InStr(CaracteresValidos, Mid(campotexto.Text.Trim, Posicion, 1)) Then Cadena = Cadena & Mid(campotexto.Text.Trim, Posicion, 1)
        Next

        CaracteresPermitidos = Cadena

    End Function

    ''' <summary>
    ''' Same filter as the TextBox overload, applied to a plain string; an empty or all-space input
    ''' gives an empty result. texto must not be Nothing, because Trim is called on it directly.
    ''' </summary>
    Public Function CaracteresPermitidos(ByVal texto As String) As String

        ' Esta función aceptará por defecto TODAS las letras mayúsculas y minúsculas
        ' sin tilde, TODOS los dígitos y EL subguión. Si deseas que uno sólo de estos
        ' caracateres no sea aceptado, elimínalo de la siguiente línea (Algo si se
        ' quita) y si deseas añadir algún carácter especial, agrégalo (Algo no).
        Dim CaracteresValidos As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ_1234567890"
        Dim Cadena As String = ""
        Dim Posicion As Integer

        For Posicion = 1 To texto.Trim.Length
            If InStr(CaracteresValidos, Mid(texto.Trim, Posicion, 1)) Then Cadena = Cadena & Mid(texto.Trim, Posicion, 1)
        Next

        CaracteresPermitidos = Cadena

    End Function

    ''' <summary>
    ''' Meant for a KeyPress handler: when the typed key is not in caracteresValidos, setting
    ''' e.Handled stops the TextBox from inserting it. Control keys such as backspace (Chr 8) are
    ''' blocked too unless they are listed. The returned string is always empty, so only the effect
    ''' on e matters.
    ''' </summary>
    Public Function CaracteresPermitidos(ByVal sender As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal caracteresValidos As String) As String
        Dim cadena As String = ""
        If InStr(caracteresValidos, e.KeyChar) <= 0 Then
            e.Handled = True
        End If

        CaracteresPermitidos = cadena
    End Function

    ''' <summary>
    ''' General form of the filter with the allowed set passed in; for example " 12-34 " with
    ''' "0123456789" gives "1234", and an empty allowed set keeps nothing. The result is set to
    ''' empty first, so a caught error still returns an empty string.
    ''' </summary>
    Public Function CaracteresPermitidos(ByVal Straux As String, ByVal CaracteresPermit As String) As String
        CaracteresPermitidos = ""
        Try
            Dim Cadena As String = ""
            Dim Posicion As Integer

            For Posicion = 1 To Straux.Trim.Length
                If InStr(CaracteresPermit, Mid(Straux.Trim, Posicion, 1)) Then Cadena = Cadena & Mid(Straux.Trim, Posicion, 1)
            Next

            CaracteresPermitidos = Cadena

        Catch ex As Exception
            MessageBox.Show("Error en la funcion CaracteresPermitidos(" & ex.TargetSite.Name & "): " & ex.Message & " : " & vbCr & vbLf & ex.StackTrace, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function chkifTableExists(ByVal table_name As String) As Boolean
        ' False is what callers get when the query throws, because the Catch only shows a message.
        chkifTableExists = False
        Try
            ' The IF EXISTS batch returns 1 or 0, so any positive scalar means the table is
            ' present. Matching is on the name alone, so a table of that name in any schema
            ' counts. Single quotes are doubled so the name stays inside the literal, turning a'b
            ' into a''b.
            If CInt(SqlHelper.ExecuteScalar("if exists(select table_name from information_schema.tables where table_name = '" & Replace(table_name, "'", "''") & "') select 1; else select 0;", LORVAVEX.EVRERA.[GLOBAL].CONFIG.SystemConnectionString)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función MOD_FUNCIONES.chkifTableExists(" & ex.TargetSite.Name & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Sub startExe(ByVal fName As String, ByVal sParm As String)
        Dim sPath As String
        Dim procIP As New Diagnostics.Process
        Try
            sPath = fName
            ' InStrRev is 1-based, so its position also serves as the length that keeps the
            ' trailing backslash. For C:\App\tool.exe it returns 7 and sPath becomes C:\App\. With
            ' no backslash it returns 0, and the working directory is empty.
            sPath = sPath.Substring(0, InStrRev(sPath, "\"))
            Dim psi As New System.Diagnostics.ProcessStartInfo(fName)
            psi.WorkingDirectory = sPath
            ' The current user's Iniciales and Password come before sParm. Trim drops the trailing
            ' space when sParm is empty, so only the two user values are passed.
            psi.Arguments = String.Format("{0} {1} {2}", Configuracion.gUSUARIO.Iniciales, Configuracion.gUSUARIO.Password, sParm).Trim
            procIP.StartInfo = psi
            procIP.Start()
        Catch ex As Exception
            MessageBox.Show("No fue posible ejecutar " & fName, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the DataTable bound to a DataGrid to a new, visible Excel workbook. The grid's first
    ''' table style supplies both the header captions and the column order. With no table style,
    ''' indice stays 0 and no columns are written.
    ''' </summary>
    Public Sub ExportaDataGridToExcel(ByVal Datos As DataGrid)
        Dim Row As DataRow = Nothing
        Dim TablaDatos As DataTable
        Dim Celda As Integer
        Dim Renglon As Integer
        Dim oExcel As Object = Nothing
        Dim estilo As DataGridTableStyle
        Dim estColum As DataGridColumnStyle
        ' The arrays have 100 slots each, so a table style with more than 100 column styles
        ' overflows them and ends in the outer Catch.
        Dim encabezados(99) As String
        Dim mapeo(99) As String
        Dim indice As Integer
        Try
            If Datos.DataSource Is Nothing Then
                MessageBox.Show("No hay datos para ser exportados", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Renglon = 1
            Celda = 0
            ' DataSource is assigned directly to a DataTable, so a grid bound to a DataSet or
            ' DataView fails here and is reported by the outer Catch.
            TablaDatos = Datos.DataSource
            indice = 0

            If Datos.TableStyles.Count > 0 Then
                estilo = Datos.TableStyles(0)
                For Each estColum In estilo.GridColumnStyles()
                    encabezados(indice) = estColum.HeaderText
                    mapeo(indice) = estColum.MappingName
                    indice += 1
                Next
            End If
            Try
                ' Late binding needs no Excel interop reference. When Excel is not registered, the
                ' call throws and the export stops with an advice message.
                oExcel = CreateObject("Excel.Application")
            Catch ex As Exception
                MessageBox.Show("Es recomendable que instale Excel en esta maquina", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try

            With oExcel
                .SheetsInNewWorkbook = 1
                .Workbooks.Add()
                .Worksheets(1).Select()

                MessageBox.Show("Presione el boton para continuar y espere unos minutos por favor", "Cargando información a Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Row 1 holds the header captions. Excel cells are 1-based, hence Celda + 1, so
                ' style column 0 lands in column A.
                For Celda = 0 To indice - 1
                    .Cells(Renglon, Celda + 1).Value = encabezados(Celda)
                Next
                Renglon += 1
                For Each Row In TablaDatos.Rows
                    Celda = 1
                    For Celda = 0 To indice - 1
                        ' Each cell write has its own empty Catch, so a mapping name missing from
                        ' the DataTable leaves that cell blank instead of stopping the export.
                        Try
                            .Cells(Renglon, Celda + 1).Value = Row(mapeo(Celda))
                        Catch ex As Exception
                        End Try
                    Next
                    Renglon += 1
                Next
                oExcel.Visible = True
            End With
        Catch exc As Exception
            MessageBox.Show("ExportaDataGridToExcel : " & exc.Message)
        Finally
            ' Releasing the reference does not close Excel; it stays open with the finished
            ' workbook for the user.
            If oExcel IsNot Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Exports a DataTable directly. Campos lists the column names to write, used both as headers
    ''' and as lookup keys, in that order. When Campos is Nothing or empty, every column of the
    ''' table is used.
    ''' </summary>
    Public Sub ExportaDataGridToExcel(ByVal Tabla As DataTable, ByVal Campos() As String)
        Dim Row As DataRow = Nothing
        Dim Renglon As Integer
        Dim oExcel As Object
        Dim columna As Integer
        Dim indice As Integer
        Dim columnas As DataColumn
        Try
            If Tabla Is Nothing Then
                MessageBox.Show("No hay datos para ser exportados", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Renglon = 1
            columna = 0
            indice = 0
            If Not Campos Is Nothing AndAlso Campos.Length > 0 Then
                indice = Campos.Length
            Else
                ' ReDim gives Count + 1 slots, but indice counts only the filled ones, so the last
                ' slot is never read. For example, a 3-column table gets Campos(0..3) and indice
                ' 3.
                ReDim Campos(Tabla.Columns.Count)
                For Each columnas In Tabla.Columns
                    Campos(indice) = columnas.ColumnName
                    indice += 1
                Next
            End If
            Try
                oExcel = CreateObject("Excel.Application")
            Catch ex As Exception
                MessageBox.Show("Es recomendable que instale Excel en esta maquina", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try

            With oExcel
                .SheetsInNewWorkbook = 1
                .Workbooks.Add()
                .Worksheets(1).Select()

                ' Here Excel is shown before the cells are filled, so the user sees the rows being
                ' written.
                oExcel.Visible = True
                For columna = 0 To indice - 1
                    .Cells(Renglon, columna + 1).Value = Campos(columna)
                Next
                Renglon += 1
                For Each Row In Tabla.Rows
                    columna = 1
                    For columna = 0 To indice - 1
                        Try
                            .Cells(Renglon, columna + 1).Value = Row(Campos(columna))
                        Catch ex As Exception
                        End Try
                    Next
                    Renglon += 1
                Next
            End With

            System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
        Catch exc As Exception
            MessageBox.Show("ExportaDataGridToExcel : " & exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's data to the .xls file built from Funciones.mod_path_(Path) and
    ''' NombreArchivo, without showing Excel. An existing file is opened and written over from A1,
    ''' so rows beyond the new data keep their old contents. Otherwise a one-sheet workbook is
    ''' created. The first sheet is renamed to NombreArchivo.
    ''' </summary>
    Public Sub ExportaGridaesteArchivodeExcel(ByVal Datos As DataGrid, ByVal Path As String, ByVal NombreArchivo As String)
        Dim Row As DataRow = Nothing
        Dim Renglon As Integer
        Dim oExcel As Object = Nothing
        Dim ExcelOpen As Boolean
        Dim estilo As DataGridTableStyle
        Dim estColum As DataGridColumnStyle
        Dim encabezados(99) As String
        Dim mapeo(99) As String

        Try
            Renglon = 1
            Dim Celda As Integer = 0
            Dim indice As Integer = 0
            If Datos.TableStyles.Count > 0 Then
                estilo = Datos.TableStyles(0)
                For Each estColum In estilo.GridColumnStyles()
                    encabezados(indice) = estColum.HeaderText
                    mapeo(indice) = estColum.MappingName
                    indice += 1
                Next
            End If
            Try
                oExcel = CreateObject("Excel.Application")
            Catch ex As Exception
                MessageBox.Show("Es recomendable que instale Excel en esta maquina", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try

            With oExcel
                ' The same path expression is used for the existence check, the Open and the
                ' SaveAs, so all three refer to one file.
                If IO.File.Exists(Funciones.mod_path_(Path) & NombreArchivo & ".xls") Then
                    .Workbooks.Open(Funciones.mod_path_(Path) & NombreArchivo & ".xls") 'abre excel ya con el libro
                    ExcelOpen = True
                Else
                    .SheetsInNewWorkbook = 1
                    .Workbooks.Add() 'abre excel
                    ExcelOpen = False
                End If

                .Worksheets(1).Select() 'selecciona el primer libro para trabajar con el
                .Worksheets(1).Name = NombreArchivo 'Nombre de la hoja
                For Celda = 0 To indice - 1
                    .Cells(Renglon, Celda + 1).Value = encabezados(Celda)
                Next
                Renglon += 1
                ' A Nothing DataSource throws on Rows, and a non-DataTable source throws in CType.
                ' Both cases reach the outer Catch after Excel has already started.
                For Each Row In CType(Datos.DataSource, DataTable).Rows
                    Celda = 1
                    For Celda = 0 To indice - 1
                        Try
                            .Cells(Renglon, Celda + 1).Value = Row(mapeo(Celda))
                        Catch ex As Exception
                        End Try
                    Next
                    Renglon += 1
                Next
                ' ExcelOpen decides how the file is saved: an opened file is saved in place, while
                ' a new workbook needs SaveAs with the full name.
                If ExcelOpen Then
                    .Workbooks(1).Save()
                Else
                    .Workbooks(1).SaveAs(Funciones.mod_path_(Path) & NombreArchivo & ".xls")
                End If
                ' Close and Quit end the hidden Excel session before Finally releases the
                ' reference.
                .Workbooks(1).Close()
                .Quit()
            End With
        Catch exc As Exception
            MessageBox.Show("ExportaDataGridToExcel : " & exc.Message)
        Finally
            If oExcel IsNot Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens an existing workbook in a visible Excel window. The name is trimmed for both the
    ''' existence check and the Open, so surrounding spaces do not matter. A missing file only
    ''' raises a warning, and Excel is not started.
    ''' </summary>
    Public Sub AbreesteArchivodeExcel(ByVal NombreArchivo As String)
        Dim ObjExcel As Object = Nothing

        Try
            If IO.File.Exists(NombreArchivo.Trim) Then
                Try
                    ObjExcel = CreateObject("Excel.Application")
                Catch ex As Exception
                    MessageBox.Show("No es posible abrir el archivo debido a que no tiene Excel instalado en este equipo.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try

                ObjExcel.Workbooks.Open(NombreArchivo.Trim) 'abre excel ya con el libro
                ObjExcel.Visible = True
            Else
                MessageBox.Show("No encuentro el archivo " & NombreArchivo & ". Revise que el archivo exista y que tiene acceso.", "Precaución", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch exc As Exception
            MessageBox.Show("ExportaDataGridToExcel : " & exc.Message)
        Finally
            If ObjExcel IsNot Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(ObjExcel)
            End If
        End Try
    End Sub

    Public Sub openDashBoardViewer(ByVal idTablero As Integer, ByVal sessionId As String)
        Try
            ' Reads the dbEFCONF20 row whose ID equals idTablero. Its FORREP20 value chooses the
            ' form: "R" opens EC340020 with the dashboard and session ids, "M" opens
            ' frmCONFTABLEROS with 1 and the id. Any other value, a NULL or no row does nothing.
            Configuracion.daConfig.SetDataAdapter_("SELECT * FROM dbEFCONF20 WHERE ID = " & idTablero)
            Dim dtTablero As New DataTable
            Configuracion.daConfig.DataAdapter.Fill(dtTablero)
            If dtTablero.Rows.Count > 0 AndAlso Not IsDBNull(dtTablero.Rows(0)("FORREP20")) Then
                If dtTablero.Rows(0)("FORREP20") = "R" Then
                    Dim frmTableros As New LORVAVEX.MINETRA.WinForms.EC340020
                    frmTableros.DashBoardId = idTablero
                    ' sessionId arrives as text, so a non-numeric value makes CInt throw, and the
                    ' Catch reports it before the form is shown.
                    frmTableros.SessionId = CInt(sessionId)
                    frmTableros.ShowDialog()
                    ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it
                    ' is disposed here explicitly.
                    frmTableros.Dispose()
                ElseIf dtTablero.Rows(0)("FORREP20") = "M" Then
                    Dim frmTableros As New frmCONFTABLEROS(1, idTablero)
                    frmTableros.ShowDialog()
                    frmTableros.Dispose()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función AbreVisorTableros(" & ex.TargetSite.Name & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Module
End Namespace
