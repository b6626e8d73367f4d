Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.eBOOK
Imports NPOI.HSSF.UserModel
Imports Xunit

''' <summary>
''' Options DEA (frmExcelCreateCommonTemplate) and DEB (frmExcelImportCommon) worked as a user
''' does, over the schema and the sample data, with an .xls written here.
''' </summary>
Public Class ExcelImportTests
    Implements IDisposable

    Private ReadOnly cs As String
    Private ReadOnly w As New DialogWatcher

    Public Sub New()
        UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
        AddSampleData()
        ' As the start does.
        Configuracion.daConfig = New DataAccess.CLS_DATA(cs)
        Configuracion.daConfig.SetDataAdapter_("SELECT * FROM dbMAESTRA WHERE 1 > 2")
        Configuracion.connectionString = cs
        ' F4 helps answer with the row found for the text typed.
        w.Handlers("Form") = Sub(f) f.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Sheet "Ventas": Fecha, Cliente, Importe, Clave; a date is a DateTime, a number a Double.</summary>
    Private Shared Function WriteXls(ParamArray rows As Object()()) As String
        Dim wb As New HSSFWorkbook()
        Dim sheet = wb.CreateSheet("Ventas")
        Dim dateStyle = wb.CreateCellStyle()
        dateStyle.DataFormat = wb.CreateDataFormat().GetFormat("m/d/yyyy")
        Dim all = New Object()() {New Object() {"Fecha", "Cliente", "Importe", "Clave"}}.Concat(rows).ToArray()
        For r As Integer = 0 To all.Length - 1
            Dim row = sheet.CreateRow(r)
            For c As Integer = 0 To 3
                Dim cell = row.CreateCell(c), v = all(r)(c)
                If TypeOf v Is Date Then
                    cell.SetCellValue(CDate(v)) : cell.CellStyle = dateStyle
                ElseIf TypeOf v Is Double Then
                    cell.SetCellValue(CDbl(v))
                Else
                    cell.SetCellValue(CStr(v))
                End If
            Next
        Next
        Dim file As String = Path.Combine(Path.GetTempPath(), "ventas-" & Guid.NewGuid().ToString("N") & ".xls")
        Using fs = IO.File.Create(file)
            wb.Write(fs)
        End Using
        Return file
    End Function

    Private Shared Function Ventas() As String
        Return WriteXls({#3/14/2020#, "O'Brien", 1234.5, "001"}, {#12/1/2021#, "ACME", 10.0, "002"}, {#1/31/2022#, "Zeta", -3.25, "003"})
    End Function

    Private Shared Sub DoubleClick(c As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>DEA over the file, Fecha/Importe/Clave typed; its prompt "Sucursal" added to the configuration book.</summary>
    Private Function CreateTemplate(file As String) As Integer
        Dim f As New frmExcelCreateCommonTemplate
        f.Show()
        f.txtFileName.Text = file
        f.btnLeer.PerformClick()
        f.DataGrid2(0, 3) = "Fecha" : f.DataGrid2(2, 3) = "Numero" : f.DataGrid2(3, 3) = "Clave"
        f.txtTemplateName.Text = "Ventas 2"
        f.btnGuardar.PerformClick()
        Dim id As Integer = CInt(SqlHelper.ExecuteScalar("SELECT CVE_DOC FROM dbCONF_DOC WHERE DESC_DOC = 'Ventas 2'", cs))
        SqlHelper.ExecuteNonQuery("INSERT INTO dbENC9001 (ID_DOC, LISTORDER, PROMPT, HELPID) VALUES (@id, 1, 'Sucursal', 9001)", cs, New SqlParameter("@id", id))
        Return id
    End Function

    ''' <summary>DEB up to the column grid: a new book of the template, or into the book named.</summary>
    Private Function OpenImport(file As String, Optional book As String = Nothing) As frmExcelImportCommon
        Dim g As New frmExcelImportCommon
        g.Show()
        g.txtFileName.Text = file
        If book Is Nothing Then
            g.txtTemplate.Text = "Ventas 2"
            DoubleClick(g.txtTemplate)
        Else
            g.rdoUpdateBook.Checked = True
            g.txtBook.Text = book
            DoubleClick(g.txtBook)
            g.chkApplyZap.Checked = True
        End If
        g.btnContinuar5.PerformClick()
        g.btnContinuar2.PerformClick()
        Return g
    End Function

    Private Function ImportNew(file As String) As Integer
        Dim g = OpenImport(file)
        g.btnContinuar3.PerformClick()
        g.txtField1.Text = "MTY"
        g.chkKeepOriginal.Checked = True
        g.btnContinuar4.PerformClick()
        Return CInt(SqlHelper.ExecuteScalar("SELECT CVE_BLOQ FROM dbCONF_BLOQ WHERE DES_BLOQ LIKE '%MTY'", cs))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        w.Dispose()
    End Sub

    <Fact>
    Public Sub DeaThenDeb_NewBookHoldsTheSheetAndTheFile()
        Dim file As String = Ventas()
        Dim template As Integer = CreateTemplate(file)
        Dim book As Integer = ImportNew(file)

        Dim rows As DataTable = SqlHelper.ExecuteDatatable("SELECT * FROM dbENC" & book & " ORDER BY cve_enc", cs)
        Assert.Equal(3, rows.Rows.Count)
        Assert.Equal(#3/14/2020#, rows.Rows(0)("Fecha"))
        Assert.Equal("O'Brien", rows.Rows(0)("Cliente"))
        Assert.Equal(1234.5, CDbl(rows.Rows(0)("Importe")))
        Assert.Equal("001", rows.Rows(0)("Clave").ToString().Trim())
        Assert.Equal(-3.25, CDbl(rows.Rows(2)("Importe")))
        Assert.Equal(3, CInt(rows.Rows(2)("num_doc")))
        Assert.Equal("dbENC" & book, SqlHelper.ExecuteScalar("SELECT TAB_ENC FROM dbMAESTRA WHERE CVE_BLOQ = @b AND ID_DOC = @t", cs,
                                                             New SqlParameter("@b", book), New SqlParameter("@t", template)))
        Assert.Equal(4, CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbExcelImportConf WHERE CVE_BLOQ = @b", cs, New SqlParameter("@b", book))))
        Assert.Contains(w.Messages, Function(m) m.Contains("creado dentro del esquema de Plantilla Comun correctamente"))
        Assert.DoesNotContain(w.Messages, Function(m) m.Contains("No se pudieron") OrElse m.ToLower().Contains("error"))
        Assert.Equal(IO.File.ReadAllBytes(file), New CLS_RELATED_FILE(book).fileData)
    End Sub

    <Fact>
    Public Sub SecondDebWithZap_ReplacesTheBookRows()
        CreateTemplate(Ventas())
        Dim book As Integer = ImportNew(Ventas())
        Dim g = OpenImport(WriteXls({#7/4/2023#, "Nuevo", 99.0, "009"}), CStr(SqlHelper.ExecuteScalar("SELECT DES_BLOQ FROM dbCONF_BLOQ WHERE CVE_BLOQ = @b", cs, New SqlParameter("@b", book))))
        g.btnContinuar3.PerformClick()
        g.btnContinuar4.PerformClick()

        Dim rows As DataTable = SqlHelper.ExecuteDatatable("SELECT * FROM dbENC" & book, cs)
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal("Nuevo", rows.Rows(0)("Cliente"))
        Assert.Equal(#7/4/2023#, rows.Rows(0)("Fecha"))
        Assert.DoesNotContain(w.Messages, Function(m) m.ToLower().Contains("error"))
    End Sub

    <Fact>
    Public Sub TemplateWithoutPromptsThenOneWithThem_ShowsItsFields()
        CreateTemplate(Ventas())
        SqlHelper.ExecuteNonQuery("DELETE FROM dbENC9001 WHERE ID_DOC = 9001", cs)
        Dim g As New frmExcelImportCommon
        g.Show()
        g.txtTemplate.Text = "Ventas"
        DoubleClick(g.txtTemplate)
        Assert.False(g.grpAdditionalInfo.Visible)
        g.txtTemplate.Text = "Ventas 2"
        DoubleClick(g.txtTemplate)
        Assert.True(g.grpAdditionalInfo.Visible)
        Assert.True(g.txtField1.Visible)
        Assert.False(g.txtField2.Visible)
        g.Dispose()
    End Sub

    <Fact>
    Public Sub ValidateGrid_RefusesEmptyReservedAndRepeatedNames()
        Dim file As String = Ventas()
        CreateTemplate(file)
        Dim g = OpenImport(file)
        For Each name As String In {"", "Usuario", "fecha"}
            g.DataGrid2(1, 2) = name
            g.btnContinuar3.PerformClick()
        Next
        Assert.Equal({"Los nombres de las columnas no pueden estar vacios",
                      "El nombre de la columna 'Usuario' es reservado. Por favor cambielo",
                      "El nombre de la columna 'Fecha' esta repetido. Por favor cambielo"}, w.Messages.Skip(w.Messages.Count - 3))
        Assert.False(g.pnlAreaTrabajo4.Enabled)
    End Sub

    <Fact>
    Public Sub PerformCalcs_FlagsNonNumericCellAndBadDateWithTheirLine()
        Dim f As New frmExcelCreateCommonTemplate
        f.Show()
        f.txtFileName.Text = WriteXls({#3/14/2020#, "A", 5.0, "001"}, {"2/30/2020", "B", 6.0, "002"}, {#1/2/2020#, "C", "abc", "003"})
        f.btnLeer.PerformClick()
        f.DataGrid2(0, 3) = "Fecha" : f.DataGrid2(2, 3) = "Numero"
        f.btnCalcs.PerformClick()
        Assert.Equal("Error linea 2", f.DataGrid2(0, 4))
        Assert.Equal("Error linea 3", f.DataGrid2(2, 4))
        f.Dispose()
    End Sub

End Class
