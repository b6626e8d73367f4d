' Shared helpers for importing a workbook: they open a file with its associated program, let the
' user pick an .xls or .dbf source and check it, read a dBASE table into a DataTable through Jet
' OLE DB, check grid columns, and remove a book's tables and rows from the system database.
' performCalcs drives the column checks. It sends each included Numero or Fecha column of the data
' grid to getNumericCRC or getDateCRC and writes their text back into the settings grid. QueryDBF
' builds the connection and passes it to ExecuteOLEdbDatatable, which fills the table. Most
' failures are shown in a message box and returned as False, Nothing or an "Error…" string instead
' of being thrown.
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Namespace eBOOK
Public Class CLS_EXCEL_SUPPORT
    ''' <summary>
    ''' The private constructor means the class is used only through its Shared members.
    ''' </summary>
    Private Sub New()

    End Sub
    Public Shared Sub showExcelFile(ByVal fName As String)
        Dim sPath As String
        Dim procExcel As New Diagnostics.Process
        Dim startInfo As Diagnostics.ProcessStartInfo
        Try
            sPath = fName
            ' InStrRev gives the 1-based position of the last backslash, which equals the length
            ' of the folder part including that backslash. For "C:\dir\a.xls" it returns 7, so
            ' sPath is "C:\dir\". With no backslash it returns 0 and sPath becomes "".
            sPath = sPath.Substring(0, InStrRev(sPath, "\"))
            ' The start target is the document path rather than a program, so opening depends on
            ' the program associated with the file's extension. Any failure to start goes to the
            ' catch below.
            startInfo = New Diagnostics.ProcessStartInfo(fName)
            startInfo.WorkingDirectory = sPath
            startInfo.Arguments = ""
            procExcel.StartInfo = startInfo
            procExcel.Start()
        Catch ex As Exception
            MessageBox.Show("No es posible abrir el archivo debido a que no cuenta con un " & _
                     "programa que pueda leer el archivo.", "Información", _
                     MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Maps a 1-based column number to one or two letters. 0 gives "", 1 to 26 give "A" to "Z", and
    ''' higher numbers build a two-letter name.
    ''' </summary>
    Public Shared Function getExcelColumnName(ByVal index As Integer) As String
        Dim letters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim FirstLetter As Integer
        Dim SecondLetter As Integer
        If index = 0 Then
            getExcelColumnName = "" : Exit Function
        ElseIf index <= letters.Length Then
            getExcelColumnName = letters.Substring(index - 1, 1) : Exit Function
        Else
            ' Example with index 28: Int(27/26) = 1 selects "A", and 27 Mod 26 = 1 selects "B",
            ' giving "AB". With index 53: Int(52/26) = 2 gives "B", and 0 gives "A", giving "BA".
            FirstLetter = Int((index - 1) / letters.Length)
            SecondLetter = (index - 1) Mod letters.Length
            getExcelColumnName = letters.Substring(FirstLetter - 1, 1) & letters.Substring(SecondLetter, 1)
        End If
    End Function
    'Esta funcion permite sustituir con dos caracteres de comilla
    'simple toda ocurrencia de comilla simple en un string para
    'ser utilizada en SQL
    Public Shared Function sqlEscape(ByVal s As String) As String
        Dim index As Integer = 0
        sqlEscape = s
        Do
            ' The search restarts at index, so quotes that were already doubled are not found
            ' again.
            index = sqlEscape.IndexOf("'", index)
            If index >= 0 Then
                sqlEscape = sqlEscape.Insert(index, "'")
                ' After the insert, the original quote has moved one place right, so skipping 2
                ' moves past both quotes. "O'Neil" finds the quote at 1, becomes "O''Neil",
                ' resumes at 3 and stops.
                index = index + 2
            Else
                Exit Do
            End If
        Loop
    End Function
    'Esta funcion valida que el archivo a importar sea un archivo
    'de formato xls (EXCEL) o dbf (DBASE), devuelve TRUE si el 
    'archivo tiene extension adecuada y es un archivo EXCEL convalido
    Public Shared Function isValidExcelOrDbfFile(ByVal fileName As String) As Boolean
        ' The extension is upper-cased, so ".xls" and ".XLS" both match. Any other extension,
        ' including ".xlsx", returns False.
        Dim ext As String = UCase(System.IO.Path.GetExtension(fileName))
        If ext = ".XLS" Then
            Return isValidExcelFile(fileName)
        ElseIf ext = ".DBF" Then
            ' A .dbf file is accepted on its extension alone, without being opened.
            Return True
        Else
            Return False
        End If
    End Function
    Private Shared Function isValidExcelFile(ByVal fileName As String) As Boolean
        Dim xls As SpreadsheetGear.IWorkbook
        Dim workBookSet As SpreadsheetGear.IWorkbookSet
        Try
            workBookSet = SpreadsheetGear.Factory.GetWorkbookSet
            ' The check is whether SpreadsheetGear can load the workbook. Any load exception is
            ' reported and turned into False.
            xls = SpreadsheetGear.Factory.GetWorkbook(fileName)
            Return True
        Catch ex As Exception
            MessageBox.Show("Error en CLS_EXCEL_SUPPORT.isValidExcelFile: " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' sender is late-bound and must expose Text and Focus members, for example a text box. length
    ''' receives the file size in bytes, or 0.
    ''' </summary>
    Public Shared Function ValidaArchivoExista(ByVal sender As Object, ByRef length As Long) As Boolean
        Dim info As IO.FileInfo
        Try
            length = 0
            ' An empty or blank path counts as valid and leaves length at 0.
            If sender.text.trim <> "" Then
                info = New IO.FileInfo(sender.text.trim)
                If info.Exists = False Then
                    MessageBox.Show("El archivo especificado no se encuentra", _
                        "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Focus goes back to the control holding the bad path before False is
                    ' returned.
                    sender.focus()
                    Return False
                Else
                    length = info.Length
                End If
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show("Error en la función CLS_EXCEL_SUPPORT.ValidaArchivoExista: " & ex.Message, _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    Public Shared Function getNextLetter(ByVal currentLetter As String) As String
        Try
            ' Asc reads only the first character. An empty string throws, and the catch returns
            ' "A".
            Dim c As Integer = Asc(currentLetter)
            ' "A" to "Y" advance by one letter. "Z" and any other character wrap to "A".
            If c >= Asc("A") And c <= Asc("Y") Then
                Return Chr(c + 1)
            Else
                Return "A"
            End If
        Catch ex As Exception
            Return "A"
        End Try
    End Function
    Public Shared Sub deleteProgress(ByVal bookCode As Integer, ByVal templateCode As Integer, _
                                         ByVal deleteTemplate As Boolean)
        ' Builds one batch of statements. With bookCode 7 and templateCode 3, it drops dbENC7 and
        ' dbDET7 and deletes that book's dbCONF_BLOQ row and its dbMAESTRA rows for document 3.
        Dim sql As String = _
            "DROP table dbENC" & bookCode & _
            ";DROP table dbDET" & bookCode & _
            ";DELETE from dbCONF_BLOQ where cve_bloq=" & bookCode & _
            ";DELETE from dbMAESTRA where cve_bloq=" & bookCode & _
            " and id_doc=" & templateCode & _
            ";"
        If deleteTemplate = True Then
            'solo si se desea borrar tambien la plantilla se elimina; si no,
            'se conserva y de esta manera se permite reiniciar el proceso
            sql = sql & "DELETE from dbDOC_CVE02 where cve_doc=" & _
                        templateCode & _
                       ";DELETE from dbDOC_GRL01 where cve_doc=" & templateCode & _
                       ";DELETE from dbDOC_NUM03 where cve_doc=" & templateCode & _
                       ";DELETE from dbCONF_DOC where cve_doc=" & templateCode & _
                       ";"
        End If
        ' The whole batch, including the optional template deletes, is sent in a single call
        ' against the system connection string.
        SqlHelper.ExecuteNonQuery(sql, CONFIG.SystemConnectionString)
    End Sub
    ''' <summary>
    ''' Each row of DataGrid2 describes the column of DataGrid1 with the same index. Column 1 holds
    ''' the "Incluir" flag, column 3 the type ("Numero" or "Fecha"), and column 4 receives the
    ''' result text.
    ''' </summary>
    Public Shared Function performCalcs(ByVal DataGrid1 As DataGrid, ByVal DataGrid2 As DataGrid) As Boolean
        Dim ret As Boolean = True
        Dim r As String
        Try
            ' The loop count comes from the row count of the DataView's underlying table.
            For i As Integer = 1 To CType(DataGrid2.DataSource, DataView).Table.Rows.Count
                If DataGrid2(i - 1, 3).ToString = "Numero" And DataGrid2(i - 1, 1).ToString = "Incluir" Then
                    r = getNumericCRC(i - 1, DataGrid1)
                    DataGrid2(i - 1, 4) = r
                    ' A result starting with "Error" (compared case-insensitively) makes the
                    ' overall result False. The loop still continues, so every included column
                    ' gets its own message.
                    If r.Length >= 5 Then
                        If UCase(r.Substring(0, 5)) = UCase("Error") Then ret = False
                    End If
                ElseIf DataGrid2(i - 1, 3).ToString = "Fecha" And DataGrid2(i - 1, 1).ToString = "Incluir" Then
                    r = getDateCRC(i - 1, DataGrid1)
                    DataGrid2(i - 1, 4) = r
                    If r.Length >= 5 Then
                        If UCase(r.Substring(0, 5)) = UCase("Error") Then ret = False
                    End If
                Else
                    ' Rows that are not included or have another type get their result cell
                    ' cleared.
                    DataGrid2(i - 1, 4) = ""
                End If
            Next
            Return ret
        Catch ex As Exception
            MessageBox.Show("Error en performCalcs: " & ex.Message)
            Return False
        End Try
    End Function
    Private Shared Function getNumericCRC(ByVal col As Integer, ByVal DataGrid1 As DataGrid) As String
        Try
            Dim r As String
            Dim t As Double = 0
            Dim dt As DataTable = CType(DataGrid1.DataSource, DataView).Table
            Dim i As Integer
            Try
                For i = 1 To dt.Rows.Count
                    ' DBNull cells count as 0.
                    If IsDBNull(DataGrid1(i - 1, col)) Then
                        r = "0"
                    Else
                        r = CStr(DataGrid1(i - 1, col))
                    End If
                    ' Empty cells are skipped. The first non-numeric cell stops the sum and
                    ' reports its 1-based row number.
                    If r.Length > 0 Then
                        If IsNumeric(r) Then
                            t = t + CDbl(r)
                        Else
                            Return "Error linea " & i
                        End If
                    End If
                Next
            Catch ex As Exception
                Return "Error linea " & i
            End Try
            ' The total is formatted with group separators and up to two decimals under the
            ' current culture. Cells "1500", "" and "2.5" sum to 1502.5, which shows as "1,502.5"
            ' with a US culture.
            Return Format(t, "#,###,###,###,###.##")
        Catch ex As Exception
            MessageBox.Show("Error en getNumericCRC: " & ex.Message)
            Return "Error en Calculo"
        End Try
    End Function
    ''' <summary>
    ''' Checks that every non-empty cell in the column is a valid month/day/year date. It returns
    ''' "OK" or an error message with the 1-based row number; no value is computed.
    ''' </summary>
    Private Shared Function getDateCRC(ByVal col As Integer, ByVal DataGrid1 As DataGrid) As String
        Dim i As Integer
        Dim d As Date
        Dim year_, month_, day_, str_ As String
        Dim i1, i2 As Integer
        Try
            Dim dt As DataTable = CType(DataGrid1.DataSource, DataView).Table
            Try
                For i = 1 To dt.Rows.Count
                    str_ = DataGrid1(i - 1, col)
                    If str_.Length > 0 Then
                        ' InStr is 1-based. For "12/31/2020", i1 = 3, so month_ = "12". The next
                        ' search from 4 gives i2 = 6, so day_ = Substring(3, 2) = "31" and year_ =
                        ' Substring(6) = "2020".
                        i1 = InStr(str_, "/")
                        If i1 < 0 Then Return "Error linea " & i
                        month_ = str_.Substring(0, i1 - 1)
                        i2 = InStr(i1 + 1, str_, "/")
                        If i2 < 0 Then Return "Error linea " & i
                        day_ = str_.Substring(i1, i2 - i1 - 1)
                        year_ = str_.Substring(i2)
                        If Not IsNumeric(year_) Then Return "Error (anio) linea " & i
                        If Not IsNumeric(month_) Then Return "Error (mes) linea " & i
                        If Not IsNumeric(day_) Then Return "Error (dia) linea " & i
                        Try
                            ' The Date constructor rejects impossible combinations such as 2/30,
                            ' which become an error for that row.
                            d = New Date(CInt(year_), CInt(month_), CInt(day_))
                        Catch ex As Exception
                            Return "Error linea " & i
                        End Try
                        If IsNothing(d) Then Return "Error linea " & i
                    End If
                Next
            Catch ex As Exception
                Return "Error linea " & i
            End Try
            Return "OK"
        Catch ex As Exception
            MessageBox.Show("Error en getDateCRC: " & ex.Message)
            Return "Error en Calculo"
        End Try
    End Function
    Public Shared Function QueryDBF(ByVal TablaDBF As String, ByVal path As String) As DataTable
        Dim command As String
        Dim tabla As New DataTable()
        Dim ParamCollection(40) As System.Data.DataColumn
        ' An empty path means the current folder.
        If path.Length = 0 Then path = "." 'carpeta actual
        Try
            ' For the Jet dBASE IV driver, Data Source is a folder, and the table named in the
            ' query is a .dbf file inside it.
            Dim accessConnection = _
            New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
            Trim(path) & ";Extended Properties=dBASE IV;User ID=Admin;Password=")
            command = "SELECT * FROM " & Trim(TablaDBF) & ";"
            tabla = CLS_EXCEL_SUPPORT.ExecuteOLEdbDatatable(accessConnection, command)
            ' ExecuteOLEdbDatatable returns Nothing when the fill fails. Only a real table gets
            ' its TableName set, and Nothing is passed on to the caller.
            If tabla IsNot Nothing Then tabla.TableName = Trim(TablaDBF)
        Catch ex As Exception
            MessageBox.Show("Error en funcion QueryDBF: " & ex.Message, "Aviso")
            Return Nothing
        End Try
        Return tabla
    End Function
    Private Shared Function ExecuteOLEdbDatatable(ByVal cn As OleDb.OleDbConnection, _
                               ByVal sql As String) As DataTable

        Dim dataTable As New DataTable
        ' The return value stays Nothing unless Fill succeeds. The error is shown here, not
        ' thrown.
        ExecuteOLEdbDatatable = Nothing
        Try
            Dim Da As New OleDb.OleDbDataAdapter(sql, cn)
            ' Fill opens the closed connection itself and closes it again afterwards, so the
            ' caller never opens it.
            Da.Fill(dataTable)
            ExecuteOLEdbDatatable = dataTable
        Catch ex As Exception
            MessageBox.Show("Error en ExecuteOLEdbDatatable: " & ex.Message)
        Finally

        End Try
    End Function
    Public Shared Function getFileNameFromUser(ByVal sPath As String, ByVal sFile As String) As String
        Dim openFileDialog1 As New OpenFileDialog()
        With openFileDialog1
            .Multiselect = False
            .Title = "Seleccione archivo"
            ' The filter has two entries, Excel 97-2003 .xls and .dbf, and the .xls entry is
            ' selected first.
            .Filter = "Archivos Excel 97-2003(*.xls)|*.xls|Archivos DBF/Grupo LORVAVEX(*.dbf)|*.dbf"
            .InitialDirectory = sPath
            .FileName = sFile
            .RestoreDirectory = True
            ' The dialog result is not checked. The caller receives whatever FileName holds once
            ' the dialog closes, starting from the sFile preset.
            .ShowDialog()
        End With
        ' Processes pending window messages after the dialog closes, before the name is returned.
        Application.DoEvents()
        Return openFileDialog1.FileName
    End Function
End Class
End Namespace
