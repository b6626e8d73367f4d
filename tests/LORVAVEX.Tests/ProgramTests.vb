Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.Classes
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports Xunit

''' <summary>
''' Each test gets a fresh database with the sample data, the demo user set in both [GLOBAL] and
''' eBOOK.Configuracion, and a saved client configuration.
''' </summary>
Public Class ProgramTests

    Private ReadOnly cs As String
    ''' <summary>
    ''' Holds this database's Lorvavex.sys; the spawned program runs with it as its working
    ''' directory.
    ''' </summary>
    Private ReadOnly folder As String

    Public Sub New()
        folder = UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
        AddSampleData()
        ' eBOOK.Configuracion keeps its own data access and user, so both globals are set to the
        ' same values.
        eBOOK.Configuracion.daConfig = New CLS_DATA(cs)
        ' The demo login comes from the sample data, so this must follow AddSampleData.
        [GLOBAL].gUsuario = CLS_USUARIO.GetUsuaurioByLogin_("demo")
        eBOOK.Configuracion.gUSUARIO = [GLOBAL].gUsuario
        Call New CLS_ClientConfiguration().Save(New CLS_ClientConfigurationInfo With {.ClientName = "ACME"})
    End Sub

    <Fact>
    Public Sub Program_WithUserAndBackupOption_EndsByItselfAndLeavesTheBackup()
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(MenuOptions).Assembly.Location), "LORVAVEX.exe")
        ' mono runs the program with user and password "demo", then BACKUP 1; the working
        ' directory makes it use this database.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ demo demo BACKUP 1") With {.WorkingDirectory = folder, .UseShellExecute = False}
        Using p As Process = Process.Start(info)
            ' The program must quit on its own within 60 s; a hang fails here.
            Assert.True(p.WaitForExit(60000))
        End Using
        Assert.Single(Directory.GetFiles(Path.Combine(folder, "Backup")))
    End Sub

    <Fact>
    Public Sub MainMenu_ImportAndGeneralConfigButtons_OpenTheirScreens()
        ' DialogWatcher collects the names of dialogs shown in Dialogs and the message texts in
        ' Messages; Handlers and Answer let a test act on them.
        Using watcher As New DialogWatcher, menu As New xEBM100012
            menu.Show()
            menu.mnuDEB_ImportCommonTemplateBarButtonItem.PerformClick()
            ' The import screen opens as an MDI child of the menu, the general configuration as a
            ' dialog.
            Assert.Contains(menu.MdiChildren, Function(f) TypeOf f Is eBOOK.frmExcelImportCommon)
            menu.GeneralConfigBarButtonItem.PerformClick()
            Assert.Contains("xESC320010", watcher.Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub MenuOptions_EveryCodeOpensItsScreenOrRunsItsAction()
        ' Each entry is the option code, the expected form's type name and any parameters; "Z
        ' frmGrabaCampo 10 A" runs code Z with parameters 10 and A and expects frmGrabaCampo.
        Dim screens As String() = {
            "AAA xEBD100010", "AAB xEBC120013", "AAC xEBC260010", "AAD xEBC440013", "AAE xEBC590011", "ABAA frm_BooksVirtuales",
            "ABAB frmFileVirtualBook", "ABAC xEBC100013", "ABAD EC300013", "ABB xEBC570011", "ABC xEBD160010", "ABD xEBC730011",
            "ABE xEBC750010", "ABF xEBC800010", "ABG xEBC760010", "ABH xEBC820010", "ABH2 xEBC820020", "ABI xSCC120010",
            "XAGENDA xSCC130011", "ABJ xEBC900010", "ABK xEBC930010", "ABL xEBC970010", "BA xEBC280012", "BB xEBC280012",
            "CA xEBR140011", "CB xEBR160011", "CCA frmTablerosdeControl", "CCB frmTablerosdeControl", "CD xEBC700011",
            "CDD TriggersMinetra", "GAK xCheckBiblio", "DA xEBP160011", "DB xEBP170010", "DC frmExcelImportTrad", "DD frmUpdateExcel",
            "DEA frmExcelCreateCommonTemplate", "DEB frmExcelImportCommon", "DF frmUpdateBookFromBook", "DG EP150010", "DH EC550010",
            "EA frmConsolidation", "F xESC100013", "G xPWC270010", "AAY xEBC790010", "XEBR140011 xEBR140011", "XEBR160011 xEBR160011",
            "XEBC1000010 xEBD100010", "XESC120011 xESC120011", "XPWC120011 xPWC280010", "XPWC170011 xPWC290010", "XESC140011 xESC140011",
            "XESC150011 xESC150011", "XEBD140010 xEBD140010", "XEBD200010 xEBD200010", "ESPIRITBOOKS frmEspiritBooks",
            "XEBD270010 xEBD260010", "XEBD330010 xEBD330010", "XEBD350010 xEBD350010", "IMPBOOK xAsisCheckBiblio",
            "XEBD450010 xEBD450010", "XEBD480010 xEBD480010", "XEBW100010 xEBW100010", "FA EC500010", "FB xEBD600010",
            "XEBD650010 xEBD650010", "A xESC320010", "Z frmGrabaCampo 10 A", "SEMAINTEGRADOR xEBC850010 5", "APM xEBD220010 1",
            "CM xEBD220010 1"}
        SqlHelper.ExecuteNonQuery("INSERT INTO dbACCOUNTINGSYSTEM (CLAVE, NOMBRE) VALUES ('CONT', 'Contable')", cs)
        Using watcher As New DialogWatcher, parent As New MINETRA.WinForms.MinetraMainMenuRibbonMDIForm
            ' Any question box is answered Yes, so options that ask first still go on.
            watcher.Answer = DialogResult.Yes
            parent.Show()
            For Each line As String In screens
                Dim words As String() = line.Split(" "c)
                Dim options As New MenuOptions(words(0)) With {.ParentForm = parent}
                options.ParameterList.AddRange(words.Skip(2))
                options.PerformOption()
                ' Passes if a child of that type is open or a dialog of that name was seen; the
                ' entry itself is the failure message.
                Assert.True(parent.MdiChildren.Any(Function(f) f.GetType().Name = words(1)) OrElse watcher.Dialogs.Contains(words(1)), line)
            Next
            ' Checked once after the loop: no option may have shown a message.
            Assert.Empty(watcher.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SemaforoNotasFactura_SeriesStoredWithoutTheBlank_OpensTheNoteOfTheDocumentAndSavesIt()
        ' IDENTITY_INSERT lets the test fix the keys 9101 and 9102 that the dbENC tables below are
        ' named after.
        SqlHelper.ExecuteNonQuery("SET IDENTITY_INSERT dbCONF_BLOQ ON; INSERT INTO dbCONF_BLOQ (CVE_BLOQ, DES_BLOQ) VALUES (9101, 'eFact_Folios'); INSERT INTO dbCONF_BLOQ (CVE_BLOQ, DES_BLOQ) VALUES (9102, 'Facturas A')", cs)
        ' The eFact_Folios row for series A points to book 9102 in its BOOKID column.
        SqlHelper.ExecuteNonQuery("CREATE TABLE dbENC9101 (NUM_DOC int, SERIES varchar(10), OPERATIONTYPE int, ACTIVE bit, BOOKID int); INSERT INTO dbENC9101 VALUES (1, 'A', 1, 1, 9102)", cs)
        SqlHelper.ExecuteNonQuery("CREATE TABLE dbENC9102 (NUM_DOC int, NOTA varchar(200)); INSERT INTO dbENC9102 (NUM_DOC) VALUES (3); INSERT INTO dbENC9102 (NUM_DOC) VALUES (4)", cs)
        Using watcher As New DialogWatcher, parent As New MINETRA.WinForms.MinetraMainMenuRibbonMDIForm
            parent.Show()
            ' Runs when the note dialog opens: it must be for document 3, gets a note typed and is
            ' accepted.
            watcher.Handlers("xEBN180021") = Sub(f)
                                                 Dim note As MINETRA.WinForms.eBook.Forms.xEBN180021 = CType(f, MINETRA.WinForms.eBook.Forms.xEBN180021)
                                                 Assert.Equal(3, note.Num_Doc)
                                                 note.NoteTextBox.Text = "Pagar el viernes"
                                                 note.AceptarButton.PerformClick()
                                             End Sub
            Dim options As New MenuOptions("SEMANOTAFACTURA") With {.ParentForm = parent}
            options.ParameterList.AddRange({"A", "3"})
            options.PerformOption()
            Assert.Equal({"xEBN180021"}, watcher.Dialogs)
            Assert.Empty(watcher.Messages)
        End Using
        Assert.Equal("Pagar el viernes", SqlHelper.ExecuteScalar("SELECT NOTA FROM dbENC9102 WHERE NUM_DOC = 3", cs))
        ' Document 4 keeps a NULL note, so only the requested document was written.
        Assert.True(IsDBNull(SqlHelper.ExecuteScalar("SELECT NOTA FROM dbENC9102 WHERE NUM_DOC = 4", cs)))
    End Sub

    ''' <summary>
    ''' Runs one option with no parent form under a fresh watcher answering Yes, and returns the
    ''' messages it showed.
    ''' </summary>
    Private Shared Function run(code As String, ParamArray parameters As String()) As List(Of String)
        Using watcher As New DialogWatcher
            watcher.Answer = DialogResult.Yes
            Dim options As New MenuOptions(code)
            options.ParameterList.AddRange(parameters)
            options.PerformOption()
            Return watcher.Messages
        End Using
    End Function

    <Fact>
    Public Sub MenuOptions_ActionsRunWithTheirMessages()
        SqlHelper.ExecuteNonQuery("CREATE TABLE sp_t (v int); CREATE PROCEDURE usp_p AS INSERT INTO sp_t (v) VALUES (2)", cs)
        SqlHelper.ExecuteNonQuery("CREATE PROCEDURE usp_q @params int AS INSERT INTO sp_t (v) VALUES (@params)", cs)
        SqlHelper.ExecuteNonQuery("INSERT INTO dbPROCEDURES (NAME) VALUES ('usp_p'); INSERT INTO dbACCOUNTINGSYSTEM (CLAVE, NOMBRE) VALUES ('CONT', 'Contable')", cs)
        ' usp_q gets 1 and shows no message; PROCEDIMIENTOS 1 runs usp_p, which adds 2, so the sum
        ' below is 1 + 2 = 3.
        Assert.Empty(run("SPEXEC", "usp_q", "1"))
        Assert.Equal({"Proceso terminado correctamente."}, run("PROCEDIMIENTOS", "1"))
        Assert.Equal(3, CInt(SqlHelper.ExecuteScalar("SELECT SUM(v) FROM sp_t", cs)))
        ' Same option as the screen test, but this database has no eFact_Folios book.
        Assert.Equal({"No existe book de Series [eFact_Folios]."}, run("SEMANOTAFACTURA", "A", "3"))
        ' Without a parameter the system key in the message is empty, hence the double space.
        Assert.Equal({"PerformAccountingSystem_RelacCuentaDepto: Sistema Contable  no existe."}, run("XEBD240010"))
        Assert.Equal({"PerformAccountingSystem_RelacCuentaDepto: Sistema Contable CONT no tiene book de relación Cuenta-Depto."}, run("XEBD240010", "CONT"))
        Assert.Equal({"Esta opcion solo puede ejecutarse dentro de una lista de tareas"}, run("EB"))
        Assert.Equal({"No fue posible ejecutar TecMilCreateWs"}, run("EC"))
        Assert.Equal({"No fue posible ejecutar DineroElectronico"}, run("EG"))
        Assert.Equal({"No encontre el ejecutable Front2Minetra.exe "}, run("EH"))
        ' Runs twice; dbREPORTS is expected to hold 3 rows after both runs.
        Assert.Equal({"teRMINA"}, run("Y"))
        Assert.Equal({"teRMINA"}, run("Y"))
        Assert.Equal(3, CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbREPORTS", cs)))
        Assert.Equal({"La opción especificada no es una opción válida para el programa."}, run("NOEXISTE"))
    End Sub

End Class
