Imports System.Reflection
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.WinForms.eBOOK.Forms
Imports Xunit

''' <summary>
''' xEBC840020 over configuration CFG, a book Clientes (column CLIENTE, view V1) and a book Otros.
''' The form loads in Activated, which is raised here (no window manager raises it).
''' </summary>
Public Class IntegratorTabTests

    Private ReadOnly cs As String

    Public Sub New()
        UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
        Dim book = CLS_BookTableDAL.InsertBook(New CLS_BookInfo With {.Name = "Clientes"})
        CLS_BookTableDAL.InsertBook(New CLS_BookInfo With {.Name = "Otros"})
        SqlHelper.ExecuteNonQuery("CREATE TABLE " & book.HeaderTableName & " (CVE_ENC int, NUM_DOC int, CLIENTE varchar(20)); INSERT INTO dbBOOKVIEWS (CVE_BLOQ, VIEWKEY) VALUES (@id, 'V1')",
                                  cs, New SqlClient.SqlParameter("@id", book.Id))
    End Sub

    Private Shared Function Open(Optional page As CLS_IntegratorPage_Info = Nothing) As xEBC840020
        Dim f As New xEBC840020 With {.IntegratorConfigInfo = New CLS_IntegratorConfig_Info With {.Key = "CFG"}, .IntegratorPageInfo = page}
        f.Show()
        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        Return f
    End Function

    Private Function Count(table As String) As Integer
        Return CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM " & table, cs))
    End Function

    <Fact>
    Public Sub Save_NewTabIsStoredWithItsRelationAndEndsWithOK()
        Using w As New DialogWatcher
            w.Handlers("xEBD560020") = Sub(d)
                                           CType(d, xEBD560020).FieldComboBox.SelectedItem = "CLIENTE"
                                           CType(d, xEBD560020).ParentFieldTextBox.Text = "CODIGO"
                                           CType(d, xEBD560020).AceptarButton.PerformClick()
                                       End Sub
            Dim f = Open()
            f.PageNameTextEdit.Text = "Datos"
            f.BookLookUpEdit.EditValue = "Clientes"
            f.ViewLookUpEdit.EditValue = "V1"
            f.AgregarSimpleButton.PerformClick()
            Assert.Equal(1, f.FieldRelationsGridView.DataRowCount)
            f.SaveBarButtonItem.PerformClick()
            Assert.Equal({"Página configurada correctamente."}, w.Messages)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Dim page = SqlHelper.ExecuteDatatable("SELECT ID, CONFIGURATIONKEY, NAME, BOOKNAME, VIEWKEY, PAGETYPE FROM dbINTEGRATORPAGES", cs).Rows.Cast(Of DataRow).Single()
            Assert.Equal({"CFG", "Datos", "Clientes", "V1", "0"}, page.ItemArray.Skip(1).Select(Function(v) v.ToString()))
            Dim relation = SqlHelper.ExecuteDatatable("SELECT PAGEID, FIELDNAME, PARENTFIELDNAME FROM dbINTEGRATORPAGEFIELDS", cs).Rows.Cast(Of DataRow).Single()
            Assert.Equal({page(0).ToString(), "CLIENTE", "CODIGO"}, relation.ItemArray.Select(Function(v) v.ToString()))
        End Using
    End Sub

    <Theory>
    <InlineData("", True, "Debe especificar el nombre de la pestaña a utilizar.")>
    <InlineData("Datos", False, "Debe relacionar por lo menos un campo.")>
    <InlineData("Existente ", True, "Ya existe una pestaña con el nombre [Existente].")>
    Public Sub Save_RefusedShowsItsMessageAndSavesNothing(name As String, withRelation As Boolean, message As String)
        SqlHelper.ExecuteNonQuery("INSERT INTO dbINTEGRATORPAGES (CONFIGURATIONKEY, NAME) VALUES ('CFG', 'Existente')", cs)
        Using w As New DialogWatcher
            Dim f = Open()
            f.PageNameTextEdit.Text = name
            f.BookLookUpEdit.EditValue = "Clientes"
            If withRelation Then f.IntegratorPageInfo.FieldsRelations.Add(New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = "CLIENTE", .ParentFieldName = "CODIGO"})
            f.FieldRelationsGridView.RefreshData()
            f.SaveBarButtonItem.PerformClick()
            Assert.Equal({message}, w.Messages)
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
            Assert.Equal(1, Count("dbINTEGRATORPAGES"))
            Assert.Equal(0, Count("dbINTEGRATORPAGEFIELDS"))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BookChange_ClearsTheRelationsAfterLoadingButNotWhileLoading()
        Dim page As New CLS_IntegratorPage_Info With {.Id = 7, .Name = "Datos", .ConfigurationKey = "CFG", .BookName = "Clientes", .ViewKey = "V1",
            .FieldsRelations = New List(Of CLS_IntegratorPage_Info.CLS_FieldRelation_Info) From {New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = "CLIENTE", .ParentFieldName = "CODIGO"}}}
        Dim f = Open(page)
        Assert.Equal("Clientes", f.BookLookUpEdit.EditValue)
        Assert.Equal("V1", f.ViewLookUpEdit.EditValue)
        Assert.Equal(1, f.FieldRelationsGridView.DataRowCount)
        f.BookLookUpEdit.EditValue = "Otros"
        Assert.Empty(page.FieldsRelations)
        Assert.Equal(0, f.FieldRelationsGridView.DataRowCount)
        f.Close()
    End Sub

End Class
