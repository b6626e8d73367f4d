Imports LORVAVEX.MINETRA.WinForms
Imports System
Imports System.Data
Imports System.IO
Imports System.Collections
Imports System.Data.Odbc
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Imports LORVAVEX.MINETRA.CoreFoundation.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.DefaultBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.Interface
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.Interface
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.SqlStrings
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.Chk_Net
Imports LORVAVEX.MINETRA.WinForms.eBook
Imports LORVAVEX.MINETRA.WinForms.eBook.Forms
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.WinForms.Schedule.Forms
Imports LORVAVEX.eBOOK
Imports LORVAVEX.eBOOK.MOD_FUNCIONES
Imports DevExpress.XtraBars

''' <summary>
''' Turns one menu option key, given to the constructor, into an action: it opens a configuration or
''' editing form, starts an external executable, runs a stored procedure, or starts a backup. The
''' base class supplies m_OptionKeys, the argument lists ParameterList and m_ParameterList, and
''' ParentForm. PerformOption is the only entry point; every other member is a private routine that
''' it calls for one key.
''' </summary>
Public Class MenuOptions
    Inherits MINETRA.WinForms.Common.BaseMenuOptions

    ''' <summary>
    ''' The key string goes unchanged to the base constructor. PerformOption later reads it back
    ''' through m_OptionKeys, so no other setup is needed before calling PerformOption.
    ''' </summary>
    Sub New(ByVal MenuOptionKeys As String)
        MyBase.New(MenuOptionKeys)
    End Sub

    ''' <summary>
    ''' The key is trimmed and upper-cased before matching, so " abh2 " and "ABH2" pick the same
    ''' branch. After that the match is exact: "ABH" and "ABH2", or "C" prefixes such as "CD" and
    ''' "CDD", are separate options. A key with no case shows a message and returns without doing
    ''' anything else.
    ''' </summary>
    Public Overrides Sub PerformOption()
        Select Case m_OptionKeys.Trim.ToUpper
            Case "A" : PerformGeneralConfigurationForm()
            Case "AAA" : PerformTemplateConfigurationForm()
            Case "AAB" : PerformBookConfigurationForm()
            Case "AAC" : PerformViewConfigurationForm()
            Case "AAD" : PerformFilterConfigurationForm()
            Case "AAE" : PerformSubsetConfigurationForm()
            Case "ABAA" : PerformNewSQLVirtualBookForm()
            Case "ABAB" : PerformNewFileVirtualBookForm()
            Case "ABAC" : PerformNewAccessVirtualBookForm()
            Case "ABAD" : PerformUpdateVirtualBookForm()
            Case "ABB" : PerformEmailTemplateForm()
            Case "ABC" : PerformTreeViewConfigurationForm()
            Case "ABD" : PerformDatabaseConnectionConfigurationForm()
            Case "ABE" : PerformProcessConfigurationForm()
            Case "ABF" : PerformConfigCapturaForm()
            Case "ABG" : PerformTaskListManagerForm()
            Case "ABH" : PerformIntegradorManagerForm()
            Case "ABH2" : PerformIntegrador2ManagerForm()
            Case "ABI" : PerformScheduleConfigForm()
            ' After AgendaEXE is started, or its absence is reported, End stops the whole
            ' application at once. Nothing that follows PerformOption runs for this key.
            Case "AGENDA" : PerformAgendaEXE() : End
            Case "XAGENDA" : PerformXAgenda()
            Case "ABJ" : PerformSemaphoreConfigForm()
            Case "ABK" : PerformDirectoryConfigForm()
            Case "ABL" : PerformAlertConfiguration()
            Case "BA" : PerformDocumentEditForm()
            Case "BB" : PerformTableEditForm()
            Case "CA" : PerformReportConfigurationForm()
            Case "CB" : PerformWorkspaceConfigurationForm()
            Case "CCA" : PerformBasicDashBoardForm()
            Case "CCB" : PerformAdvancedDashBoardForm()
            Case "CD" : PerformOlapCubeConfigurationForm()
            Case "CDD" : PerformSQLtriggers()
            Case "GAK" : PerformActualizaProyectoConBiblioteca()
            Case "DA" : PerformBookDeleteForm()
            Case "DB" : PerformImportBookFromProjectForm()
            Case "DC" : PerformImportExcelForm()
            Case "DD" : PerformUpdateBookFromExcelForm()
            Case "DEA" : PerformCreateCommonTemplateForm()
            Case "DEB" : PerformImportCommonTemplateForm()
            Case "DF" : PerformBookToBookUpdateForm()
            Case "DG" : PerformFormulaRecalculationForm()
            Case "DH" : PerformHeaderDetailImportForm()
            Case "DI" : PerformProjectVerificationProcess()
            Case "EA" : PerformAccountConsolidationForm()
            Case "EB" : PerformPrismaGetMonthForm()
            Case "EC" : PerformTecMilCreateWsForm()
            Case "ED" : PerformTecMilListDistributionForm()
            Case "EE" : PerformTecMilPromoterListForm()
            Case "EF" : PerformBanquetesForm()
            Case "EG" : PerformDineroElectronicoForm()
            Case "EH" : PerformFront2Minetra()
            Case "F" : PerformMenuConfigurationForm()
            Case "G" : PerformUserConfigurationForm()
            Case "AAY" : PerformPolicies()
            Case "Y" : PerfomPruebas()
            ' Needs exactly two arguments, the document number first and the series second. Any
            ' other count shows the validation message, and End closes the application instead of
            ' returning.
            Case "Z"
                Dim Num_Doc As String
                Dim Serie As String
                ' Example: arguments ("1205", "A") give Num_Doc "1205" and Serie "A". Three
                ' arguments end the program even when the first two are valid.
                If ParameterList.Count = 2 Then
                    Num_Doc = ParameterList.Item(0).ToString
                    Serie = ParameterList.Item(1).ToString
                Else
                    MessageBox.Show("Validación: Parámetros a recibir [IdFactura] y [Serie]." & vbCrLf & "Verificar si alguno está vacío.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End
                End If

                Perform_CambiaStatusSemaforo(Num_Doc, Serie)

            ' Needs exactly one argument. It is assigned to an Integer through VB's implicit
            ' conversion, so a non-numeric value throws here, outside any Try in this method.
            Case "SEMAINTEGRADOR"
                Dim IdCliente As Integer = 0
                If ParameterList.Count = 1 Then
                    IdCliente = ParameterList.Item(0)
                Else
                    MessageBox.Show("No recibí IdCliente, favor de verificar.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End
                End If

                Perform_SemaforoIntegradorCliente(IdCliente)

            ' Order matters: the series comes first, then the pre-invoice id, which is converted
            ' to Integer. A count other than two ends the application. The checks for an empty
            ' series and a zero id happen later, in Perform_SemaforoNotasFactura.
            Case "SEMANOTAFACTURA"
                Dim SerieFactura As String = ""
                Dim IdPreFactura As Integer = 0
                If ParameterList.Count = 2 Then
                    SerieFactura = ParameterList.Item(0)
                    IdPreFactura = ParameterList.Item(1)
                Else
                    MessageBox.Show("Parámetros a recibir [SerieFactura] y [IdPreFactura=] , favor de verificar.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End
                End If

                Perform_SemaforoNotasFactura(SerieFactura, IdPreFactura)

            Case "XEBR140011" : PerformReportAdministratorForm()
            Case "XEBR160011" : PerformWorkspaceAdministratorForm()
            Case "XEBC1000010" : PerformTemplateAdministratorForm()
            Case "XESC120011" : PerformMenuPermitionsForm()
            Case "XPWC120011" : PerformPositionConfigurationForm()
            Case "XPWC170011" : PerformGroupConfigurationForm()
            Case "XESC140011" : PerformGroupPermissions()
            Case "XESC150011" : PerformPuestoPermissions()
            Case "XEBD140010" : PerformProceduresForm()
            Case "XEBD200010" : PerformAccountingSystem()
            ' The system code argument is optional. With zero arguments, or more than one,
            ' SystemCode stays empty but is still passed on. The called method reports when no
            ' accounting system matches the code it receives.
            Case "XEBD240010"
                Dim SystemCode As String = ""
                If ParameterList.Count = 1 Then
                    SystemCode = ParameterList.Item(0).ToString.Trim
                End If
                PerformAccountingSystem_RelacCuentaDepto(SystemCode)
            Case "APM" : PerformAperturaMes()
            Case "CM" : PerformCierreMes()
            Case "PROCEDIMIENTOS" : PerformProcedimientos()
            ' Ask starts as True. A single argument replaces it with the result of comparing the
            ' trimmed value to "0": "0" gives True and keeps the confirmation, while "1" or any
            ' other text gives False.
            Case "BACKUP"
                Dim Ask As Boolean = True
                If ParameterList.Count = 1 Then
                    Ask = ParameterList.Item(0).Trim = "0"
                End If

                PerformBackup(Ask)
            Case "ESPIRITBOOKS" : PerformEspiritBOOKs()
            Case "XEBD270010" : PerformNewCiclodeFirmas()
            Case "XEBD330010" : PerfromVerFirmas()
            Case "XEBD350010" : PerformAdministracionDeMenusVisuales()
            Case "IMPBOOK" : PerformActualizaProyectoConBiblioteca1()
            ' The first argument is the procedure name. A second argument is used as @params only
            ' when exactly two are given. With three or more, the name still runs but params stays
            ' empty. With none, a message is shown and nothing runs.
            Case "SPEXEC"
                Dim params As String = ""
                If ParameterList.Count = 2 Then
                    params = ParameterList.Item(1).ToString.Trim
                End If
                If ParameterList.Count > 0 Then
                    Performsp(ParameterList.Item(0).ToString.Trim, params)
                Else
                    MessageBox.Show("No recibí el nombre del procedimiento, favor de verificar.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Case "XEBD450010" : PerformAdministracionDashboards()
            Case "XEBD480010" : PerformDiseñadorDashboards()
            Case "XEBW100010" : PerformUpdateMenusProyect()
            Case "FA" : PerformNewSQLVirtualBookOracleForm()
            ' This option hands a new form straight to PerformForm instead of going through a
            ' named wrapper, so it follows the same MDI-or-modal rule.
            Case "FB" : PerformForm(New xEBD600010)

            Case "XEBD650010" : PerformAdministracionDeNotificaciones()

            Case Else : MessageBox.Show("La opción especificada no es una opción válida para el programa.")
        End Select
    End Sub
    Private Sub Performsp(ByVal spname As String, Optional ByVal params As String = "")
        Try
            Using sqlConnection As New System.Data.SqlClient.SqlConnection(EVRERA.GLOBAL.CONFIG.SystemConnectionString),
                  cmd As New System.Data.SqlClient.SqlCommand(spname, sqlConnection)
                cmd.CommandType = CommandType.StoredProcedure
                If params <> "" Then cmd.Parameters.AddWithValue("@params", params)
                sqlConnection.Open()
                cmd.ExecuteNonQuery()
                sqlConnection.Close()
            End Using
        Catch ex As System.Exception
            MessageBox.Show("Performsp: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The executable is looked for in the application's startup folder, not the current directory.
    ''' It is started with no arguments and is not waited on.
    ''' </summary>
    Private Sub PerformFront2Minetra()
        Dim Front2MinetraFile As String = String.Format("{0}\Front2Minetra.exe", Application.StartupPath())
        If File.Exists(Front2MinetraFile) Then
            Process.Start(Front2MinetraFile)
        Else
            MessageBox.Show("No encontre el ejecutable Front2Minetra.exe ", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub
    ''' <summary>
    ''' Most options go through this method. When this menu object has a ParentForm, the new form
    ''' becomes its MDI child and is shown modelessly, so the call returns at once. Otherwise
    ''' ShowDialog blocks until the user closes the form. Callers set any form properties before
    ''' calling, because the form may already be visible when this method returns.
    ''' </summary>
    Private Sub PerformForm(ByVal frm As Form)
        If (Not Me.ParentForm Is Nothing) Then
            frm.MdiParent = ParentForm
            frm.Show()
        Else
            frm.ShowDialog()
        End If

    End Sub


    ''' <summary>
    ''' The first menu argument is the procedure code, converted to Integer. The method loads the
    ''' procedure's definition and its defined input parameters. If any parameters are defined,
    ''' xEBD190010 is shown with both. If none are defined, the procedure runs directly by name and
    ''' a completion message follows. When the option has no arguments, nothing happens.
    ''' </summary>
    Private Sub PerformProcedimientos()
        If m_ParameterList.Count > 0 Then
            Dim ProcedureCode As Integer = m_ParameterList.Item(0)
            Dim ProcedureDaL As New CLS_ProceduresDbBAL
            Dim ProcedureInfo As New CLS_ProceduresDbInfo
            Dim ParametersDaL As New CLS_ProgramParametersBAL
            ' This local ParameterList hides the inherited ParameterList inside this method. It
            ' holds the procedure's defined parameters, not the menu arguments, which are read
            ' from m_ParameterList.
            Dim ParameterList As New List(Of CLS_ProgramParametersInfo)
            ProcedureInfo = ProcedureDaL.GetEntityObjects(ProcedureCode)
            ParameterList = ParametersDaL.GetEntityObjectsList(ProcedureCode)
            Dim hsParameters As Hashtable = Nothing
            If (Not ParameterList Is Nothing) AndAlso (ParameterList.Count > 0) Then

                Using frm As New xEBD190010
                    frm.ProcedureInfo = ProcedureInfo
                    frm.ProgramParameters = ParameterList
                    frm.ShowDialog()
                End Using
            Else
                ' hsParameters is still Nothing on this branch, so no parameter table is supplied.
                ' The success message appears only if the call returns normally. There is no Try
                ' here, so a failure reaches the caller.
                SqlHelper.ExecuteStoredProcedure(ProcedureInfo.Name, hsParameters, EVRERA.GLOBAL.CONFIG.SystemConnectionString, 0)
                MessageBox.Show("Proceso terminado correctamente.", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub PerformAccountingSystem()
        PerformForm(New xEBD200010)
    End Sub
    ''' <summary>
    ''' Looks up the accounting system by its key. The relation form opens only when the system
    ''' exists and BookRelacionCuentaDepto is positive. Otherwise the message names which of the two
    ''' conditions failed. Any exception is reported with the method name.
    ''' </summary>
    Private Sub PerformAccountingSystem_RelacCuentaDepto(ByVal systemCode As String)
        Try
            Dim oBal As New CLS_AccountingSystemBAL
            Dim oDto As New CLS_AccountingSystemInfo
            'Obtener el id del sistema Contable a partir de la Clave
            oDto = oBal.GetEntityObjects(systemCode)
            'Verificando si existe el Sistema Contable indicado por parámetro
            If oDto IsNot Nothing Then
                'Verificando si se configuró el Book de Relación para este sistema contable para invocar al formulario, 
                '   en caso contrario indicar al usuario.
                If oDto.BookRelacionCuentaDepto > 0 Then
                    ' The form is built inside With and shown modally, so this option ignores
                    ' ParentForm.
                    With New xEBD240010
                        .AccountingSystemInfo = oDto
                        .ShowDialog()
                    End With
                Else
                    MessageBox.Show("PerformAccountingSystem_RelacCuentaDepto: Sistema Contable " & systemCode & " no tiene book de relación Cuenta-Depto.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("PerformAccountingSystem_RelacCuentaDepto: Sistema Contable " & systemCode & " no existe.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("PerformAccountingSystem_RelacCuentaDepto: " & ex.Message)
        End Try

    End Sub

    Private Sub PerformProceduresForm()
        PerformForm(New xEBD140010)
    End Sub
    Private Sub PerformPuestoPermissions()
        PerformForm(New MINETRA.WinForms.Estuder.Forms.xESC150011())
    End Sub

    Private Sub PerformGroupPermissions()
        PerformForm(New MINETRA.WinForms.Estuder.Forms.xESC140011())
    End Sub
    ''' <summary>
    ''' Unlike the PerformForm options, this form is always modal and is disposed by Using when it
    ''' closes.
    ''' </summary>
    Private Sub PerformGeneralConfigurationForm()
        Using frmGCONF As New MINETRA.WinForms.Estuder.Forms.xESC320010
            frmGCONF.ShowDialog()
        End Using
    End Sub

    Private Sub PerformTemplateConfigurationForm()
        PerformForm(New xEBD100010())
    End Sub

    ''' <summary>
    ''' The invoice number and series are set on the form before PerformForm shows it, so they are
    ''' already in place when the form loads.
    ''' </summary>
    Private Sub Perform_CambiaStatusSemaforo(ByVal Num_Doc As String, ByVal Serie As String)
        Dim frmSemaforo As New MINETRA.WinForms.frmGrabaCampo
        frmSemaforo.IdFactura = Num_Doc
        frmSemaforo.Serie = Serie
        PerformForm(frmSemaforo)
    End Sub

    ''' <summary>
    ''' Opens the client configuration form for the given client id with idConfigIntegrador set to
    ''' 1. The form is shown modally, and any exception while building or showing it is reported
    ''' with the method name.
    ''' </summary>
    Private Sub Perform_SemaforoIntegradorCliente(ByVal IdCliente As Integer)
        Try
            Dim ctlFilter As MINETRA.WinForms.CompanySearchXtraUserControl = Nothing

            Dim ClientConfigForm As New xEBC850010
            'asigna idconfigintegrador 1 cambiar a asignar idcofiguteo =2 si se va a utilizar configteo
            ClientConfigForm.idConfigIntegrador = 1
            ClientConfigForm.ClientId = IdCliente

            If Not ctlFilter Is Nothing Then
                ClientConfigForm.dtCoreBusiness = ctlFilter.dtCoreBusiness
                ClientConfigForm.dtExecutives = ctlFilter.dtExecutives
                ClientConfigForm.dtCountry = ctlFilter.dtCountry
                ClientConfigForm.dtState = ctlFilter.dtState
                ClientConfigForm.dtMarketSegment = ctlFilter.dtMarketSegment
                ClientConfigForm.dtStatus = ctlFilter.dtStatus
            End If
            ClientConfigForm.ShowDialog()
            ClientConfigForm = Nothing

        Catch ex As Exception
            MessageBox.Show("Perform_SemaforoIntegradorCliente: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' First rejects an empty series or a zero id before touching the database. It then finds the
    ''' eFact_Folios book and looks up, in that book's header table, the book id for the series. It
    ''' opens the notes form on that book's header table and saves the note only when the dialog
    ''' returns OK.
    ''' </summary>
    Private Sub Perform_SemaforoNotasFactura(ByVal SerieFactura As String, ByVal IdPreFactura As Integer)
        Try
            If SerieFactura = "" Then
                MessageBox.Show("SerieFactura no puede ser Vacío.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If IdPreFactura = 0 Then
                MessageBox.Show("IdPrefactura no puede ser Cero.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim oBLL As New CLS_Book
            Dim oBookInfo As CLS_BookInfo

            'Verificando si se configuró el Book de Series de Factura Electrónica eFact_Folios
            oBookInfo = oBLL.GetBook("eFact_Folios")
            If oBookInfo IsNot Nothing Then
                Dim Table As DataTable = Nothing

                'Obtengo el id del book correspondiente a la serie indicada
                Table = SqlHelper.ExecuteDatatable("SELECT BOOKID FROM " & oBookInfo.HeaderTableName & " WHERE SERIES='" & SerieFactura.Replace("'", "''") & " ' AND OPERATIONTYPE=1 AND ACTIVE=1 AND NUM_DOC>0", CONFIG.CONN_STRING_BOOK)
                If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                    Dim IDBook As Integer = 0
                    ' Only the first row's BOOKID is used when several rows match. The query has
                    ' no ORDER BY, so which row comes first is up to the database.
                    IDBook = Table.Rows(0)("BOOKID")

                    'Invocando al formulario de Notas de Factura
                    Dim oBookDto As CLS_BookInfo = oBLL.GetBook(IDBook)
                    Dim frm As New xEBN180021(oBookDto.HeaderTableName, IdPreFactura)
                    frm.ShowDialog()
                    ' Num_Doc is set to the pre-invoice id just before SaveNote, so the note is
                    ' stored against that id. Cancelling the dialog saves nothing.
                    If frm IsNot Nothing AndAlso frm.DialogResult = Windows.Forms.DialogResult.OK Then
                        frm.Num_Doc = IdPreFactura
                        frm.SaveNote()
                        frm = Nothing
                    End If
                Else
                    MessageBox.Show("No existe book de Serie=" & SerieFactura & " en book [eFact_Folios].", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Else
                MessageBox.Show("No existe book de Series [eFact_Folios].", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Perform_SemaforoNotasFactura: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Calls the three GetOrCreate report builders in a fixed order with the same account,
    ''' department, balance and policy table names, then shows a message when all three return.
    ''' There is no Try, so an error in any call reaches the caller and skips the rest.
    ''' </summary>
    Private Sub PerfomPruebas()
        Dim BalCuentas As New CLS_CuentaContableBAL


        BalCuentas.GetOrCreateAuxiliarMensualDeptoReport("cxcAuxiliarDeCuentasDepto", "ECUENTACONTABLE", "EDEPARTAMENTOCONTABLE", "ESALDO", "EPOLIZA")
        BalCuentas.GetOrCreateAuxiliarAnualDeptoNivelReport("cxcAuxiliarDeCuentasAnioDeptoNivel", "ECUENTACONTABLE", "EDEPARTAMENTOCONTABLE", "ESALDO", "EPOLIZA")
        BalCuentas.GetOrCreateAuxiliarMensualDeptoNivelReport("cxcAuxiliarDeCuentasDeptoNivel", "ECUENTACONTABLE", "EDEPARTAMENTOCONTABLE", "ESALDO", "EPOLIZA")
        MessageBox.Show("teRMINA", "")

    End Sub
    Private Sub PerformBookConfigurationForm()
        PerformForm(New xEBC120013())
    End Sub

    Private Sub PerformAlertConfiguration()
        PerformForm(New xEBC970010())
    End Sub

    Private Sub PerformViewConfigurationForm()
        PerformForm(New xEBC260010())
    End Sub

    ''' <summary>
    ''' The selection panel is hidden and variable filters are allowed before the form is shown.
    ''' Setting them after PerformForm would come too late when it shows the form modally.
    ''' </summary>
    Private Sub PerformFilterConfigurationForm()
        Dim frm As New xEBC440013()
        frm.ShowSelectionPanel = False
        frm.AllowVariableFilters = True
        PerformForm(frm)
    End Sub

    Private Sub PerformSubsetConfigurationForm()
        PerformForm(New xEBC590011())
    End Sub

    Private Sub PerformNewSQLVirtualBookForm()
        Using frm As New frm_BooksVirtuales

            frm.ShowDialog()
        End Using
    End Sub

    Private Sub PerformNewFileVirtualBookForm()
        Using frm As New frmFileVirtualBook
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The Access-sourced virtual book is created before any form opens. The editor opens only for
    ''' a positive id, and is flagged esVirtual before it is shown. A zero or negative id shows
    ''' nothing and gives no message.
    ''' </summary>
    Private Sub PerformNewAccessVirtualBookForm()
        Dim BookId As Integer = CLS_VirtualBook.CreateVirtualBook(CLS_VirtualBook.eSourceType.ACCESS)

        If (BookId > 0) Then
            Using frm As New xEBC100013(BookId)

                frm.esVirtual = True
                frm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub PerformUpdateVirtualBookForm()
        PerformForm(New EC300013())
    End Sub

    Private Sub PerformBasicDashBoardForm()
        PerformForm(New frmTablerosdeControl())
    End Sub

    ''' <summary>
    ''' Same form as the basic dashboard option. The only difference is that AdvancedMode is set
    ''' before the form is displayed.
    ''' </summary>
    Private Sub PerformAdvancedDashBoardForm()
        Dim frm As New frmTablerosdeControl()
        frm.AdvancedMode = True
        PerformForm(frm)
    End Sub
    Private Sub PerformEmailTemplateForm()
        PerformForm(New xEBC570011())
    End Sub

    Private Sub PerformImportExcelForm()
        Dim frm As New frmExcelImportTrad()
        PerformForm(frm)
    End Sub

    Private Sub PerformUpdateBookFromExcelForm()
        'Libro de excel

        PerformForm(New frmUpdateExcel())
    End Sub

    Private Sub PerformCreateCommonTemplateForm()
        PerformForm(New frmExcelCreateCommonTemplate())
    End Sub

    Private Sub PerformImportCommonTemplateForm()

        PerformForm(New frmExcelImportCommon())
    End Sub

    Private Sub PerformBookToBookUpdateForm()
        PerformForm(New frmUpdateBookFromBook())
    End Sub

    Private Sub PerformFormulaRecalculationForm()
        PerformForm(New EP150010())
    End Sub

    Private Sub PerformHeaderDetailImportForm()
        PerformForm(New EC550010())
    End Sub

    Private Sub PerformTreeViewConfigurationForm()
        PerformForm(New xEBD160010())
    End Sub

    Private Sub PerformOlapCubeConfigurationForm()
        PerformForm(New xEBC700011())
    End Sub

    Private Sub PerformDatabaseConnectionConfigurationForm()
        PerformForm(New xEBC730011())
    End Sub

    Private Sub PerformProcessConfigurationForm()
        PerformForm(New xEBC750010())
    End Sub

    Private Sub PerformConfigCapturaForm()
        PerformForm(New xEBC800010())
    End Sub

    Private Sub PerformIntegradorManagerForm()
        PerformForm(New xEBC820010())
    End Sub
    Private Sub PerformIntegrador2ManagerForm()
        PerformForm(New MINETRA.WinForms.eBOOK.Forms.xEBC820020())
    End Sub

    Private Sub PerformScheduleConfigForm()
        PerformForm(New xSCC120010())
    End Sub


    ''' <summary>
    ''' Starts AgendaEXE.exe from the startup folder, with the working directory set to the current
    ''' directory. Initials, password and the literal CONFIG are joined by single spaces into the
    ''' argument string. The process is not waited on; PerformOption ends the application right
    ''' after this returns.
    ''' </summary>
    Private Sub PerformAgendaEXE()
        Dim AgendaEXEFile As String = String.Format("{0}\AgendaEXE.exe", Application.StartupPath())
        If File.Exists(AgendaEXEFile) Then
            Dim proceso As New Process
            Dim Startinfo As New ProcessStartInfo
            Startinfo.FileName = AgendaEXEFile
            Startinfo.WorkingDirectory = Environment.CurrentDirectory
            Startinfo.Arguments = String.Format("{0} {1} {2}", gUsuario.Iniciales, gUsuario.Password, "CONFIG")
            proceso.StartInfo = Startinfo
            proceso.Start()
        Else
            MessageBox.Show("No encontre el ejecutable [AgendaEXE.exe]", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        '0=user, 1=pass, 2=modo
        'iniciales, clave, status

    End Sub

    ''' <summary>
    ''' Opens the schedule form for the logged-in user's id and login. Unlike most methods here, an
    ''' error is rethrown, wrapped with the method name, so it reaches PerformOption's caller
    ''' instead of showing a message box.
    ''' </summary>
    Private Sub PerformXAgenda()
        Try
            Dim frm As New MINETRA.WinForms.Schedule.Forms.xSCC130011
            frm.UserId = gUsuario.ID
            frm.UserLogin = gUsuario.Login

            frm.ShowDialog()
        Catch ex As Exception
            Throw New Exception(String.Format("PerformXAgenda: {0}", ex.Message))
        End Try
    End Sub

    Private Sub PerformSQLtriggers()
        PerformForm(New MINETRA.WinForms.eBook.Forms.TriggersMinetra)
    End Sub

    Private Sub PerformActualizaProyectoConBiblioteca()
        PerformForm(New MINETRA.WinForms.eBook.Forms.xCheckBiblio)

    End Sub

    Private Sub PerformSemaphoreConfigForm()
        PerformForm(New xEBC900010())
    End Sub
    Private Sub PerformDirectoryConfigForm()
        PerformForm(New xEBC930010())
    End Sub


    Private Sub PerformDocumentEditForm()
        Dim frm As New xEBC280012()
        PerformForm(frm)
    End Sub

    ''' <summary>
    ''' Uses the same form as PerformDocumentEditForm, with UseTabularView switched on before it is
    ''' shown.
    ''' </summary>
    Private Sub PerformTableEditForm()
        Dim frm As New xEBC280012()
        frm.UseTabularView = True
        PerformForm(frm)
    End Sub

    Private Sub PerformReportConfigurationForm()
        PerformForm(New MINETRA.WinForms.eBook.Forms.xEBR140011())
    End Sub

    Private Sub PerformWorkspaceConfigurationForm()
        PerformForm(New MINETRA.WinForms.eBook.Forms.xEBR160011())
    End Sub

    Private Sub PerformPolicies()
        PerformForm(New xEBC790010())
    End Sub

    Private Sub PerformBookDeleteForm()
        PerformForm(New xEBP160011())
    End Sub

    Private Sub PerformImportBookFromProjectForm()
        PerformForm(New xEBP170010())
    End Sub

    Private Sub PerformTaskListManagerForm()
        PerformForm(New xEBC760010())
    End Sub

    Private Sub PerformAccountConsolidationForm()
        PerformForm(New frmConsolidation())
    End Sub
    Private Sub PerformReportAdministratorForm()
        PerformForm(New MINETRA.WinForms.eBook.Forms.xEBR140011())
    End Sub
    Private Sub PerformWorkspaceAdministratorForm()
        PerformForm(New MINETRA.WinForms.eBook.Forms.xEBR160011())
    End Sub
    Private Sub PerformTemplateAdministratorForm()
        PerformForm(New MINETRA.WinForms.eBook.Forms.xEBD100010())
    End Sub
    Private Sub PerformMenuPermitionsForm()
        PerformForm(New MINETRA.WinForms.Estuder.Forms.xESC120011())
    End Sub
    Private Sub PerformPositionConfigurationForm()
        PerformForm(New MINETRA.WinForms.ABCP.Forms.xPWC280010())
    End Sub
    Private Sub PerformGroupConfigurationForm()
        PerformForm(New MINETRA.WinForms.ABCP.Forms.xPWC290010())
    End Sub
    Private Sub PerformMenuConfigurationForm()
        PerformForm(New MINETRA.WinForms.Estuder.Forms.xESC100013())
    End Sub

    Private Sub PerformUserConfigurationForm()
        PerformForm(New MINETRA.WinForms.ABCP.Forms.xPWC270010())
    End Sub
    ''' <summary>
    ''' This option only shows a notice; it performs nothing when chosen from a menu.
    ''' </summary>
    Private Sub PerformPrismaGetMonthForm()
        MessageBox.Show("Esta opcion solo puede ejecutarse dentro de una lista de tareas", "Aviso")
    End Sub
    ''' <summary>
    ''' The TecMil, Banquetes and DineroElectronico options each pass a program name and an argument
    ''' string to startExe.
    ''' </summary>
    Private Sub PerformTecMilCreateWsForm()
        startExe("TecMilCreateWs", "")
    End Sub
    Private Sub PerformTecMilListDistributionForm()
        startExe("TecMilListDistribution", "")
    End Sub
    Private Sub PerformTecMilPromoterListForm()
        startExe("TecMilPromoterList", "")
    End Sub
    Private Sub PerformBanquetesForm()
        startExe("Banquetes", "BA")
    End Sub

    Private Sub PerformDineroElectronicoForm()
        startExe("DineroElectronico", String.Format("AB", gUsuario.Login, gUsuario.Password))
    End Sub


    ''' <summary>
    ''' Asks for confirmation first. Only on Yes does it verify the table structure through
    ''' CLS_ChkNet, then delete the temporary XML subsets. Any exception is shown in a message box,
    ''' so the verification does not stop the application.
    ''' </summary>
    Sub PerformProjectVerificationProcess()
        Dim frm As MINETRA.WinForms.xFrmProgress = Nothing
        Try
            If (MessageBox.Show("Con este proceso verificará la estructura de las tablas de Minetra. El proceso puede tardar un par de minutos. ¿Confirma que desea ejecutar el proceso de verificación de tablas de Minetra?", "Pregunta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                CLS_ChkNet.ChkNetVerifyTables()
                PerformDeleteXMLSubsets()

            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ExecuteFacturakChk: {0}", ex.Message))
        Finally
            If (Not frm Is Nothing) Then frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Splits on '=' and returns the second piece. "sid=abc" gives "abc", and "a=b=c" gives "b",
    ''' since only parts(1) is read. Text with no '=' gives "". A Nothing argument throws in Split;
    ''' the error is shown and "" is returned.
    ''' </summary>
    Private Function GetSessionId(ByVal parameter As String) As String
        Dim sid As String = ""
        Try
            Dim parts() As String = parameter.Split(New Char() {"="})
            If (parts.Length >= 2) Then
                sid = parts(1)
            Else
                sid = ""
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("GetSessionId: {0}", ex.Message))
        End Try
        Return sid
    End Function

    ''' <summary>
    ''' The first menu argument is the accounting system id, converted to Integer. The system's
    ''' record configures the shared period form: program MINETRA, the system's Clave as section,
    ''' process type CIERRE, and a title with the system's name. The form is modal and disposed on
    ''' close.
    ''' </summary>
    Private Sub PerformCierreMes()
        If m_ParameterList.Count > 0 Then
            Using frm As New xEBD220010
                ' The form is created before the lookup, so Using still disposes it if the
                ' conversion or the lookup throws.
                Dim AccountingSystemId As Integer = m_ParameterList.Item(0)
                Dim SystemDaL As New CLS_AccountingSystemBAL
                Dim SystemInfo As New CLS_AccountingSystemInfo
                SystemInfo = SystemDaL.GetEntityObjects(AccountingSystemId)
                frm.AccountingSystemInfo = SystemInfo
                frm.ProgramName = "MINETRA"
                frm.SectionName = SystemInfo.Clave
                frm.TipoDeProceso = "CIERRE"
                frm.Text = String.Format("Cierre de mes {0}", SystemInfo.Nombre)
                frm.ShowDialog()

            End Using

        End If
    End Sub


    ''' <summary>
    ''' Mirrors PerformCierreMes on the same form, differing only in the APERTURA process type and
    ''' the title text.
    ''' </summary>
    Private Sub PerformAperturaMes()
        If m_ParameterList.Count > 0 Then
            If (m_ParameterList.Count > 0) Then
                Using frm As New xEBD220010
                    Dim AccountingSystemId As Integer = m_ParameterList.Item(0)
                    Dim SystemDaL As New CLS_AccountingSystemBAL
                    Dim SystemInfo As New CLS_AccountingSystemInfo
                    SystemInfo = SystemDaL.GetEntityObjects(AccountingSystemId)
                    frm.AccountingSystemInfo = SystemInfo
                    frm.ProgramName = "MINETRA"
                    frm.SectionName = SystemInfo.Clave
                    frm.TipoDeProceso = "APERTURA"
                    frm.Text = String.Format("Apertura de mes {0}", SystemInfo.Nombre)
                    frm.ShowDialog()

                End Using
            End If

        End If
    End Sub

    ''' <summary>
    ''' Ask decides whether ExecuteBackUp is told to confirm. The CLS_Backup instance is used for
    ''' this one call only.
    ''' </summary>
    Private Sub PerformBackup(Ask As Boolean)
        With New CLS_Backup
            .ExecuteBackUp(Ask)
        End With
    End Sub

    ''' <summary>
    ''' Modal and disposed by Using. Errors are shown with the method name instead of reaching
    ''' PerformOption.
    ''' </summary>
    Private Sub PerformEspiritBOOKs()
        Try
            Using frm As New frmEspiritBooks
                frm.ShowDialog()

            End Using
        Catch ex As Exception
            MessageBox.Show("PerformEspiritBOOKs: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same modal pattern as PerformEspiritBOOKs: disposed on close, with errors reported by
    ''' message box.
    ''' </summary>
    Private Sub PerformNewCiclodeFirmas()
        Try
            Using frm As New xEBD260010
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show("PerformNewCiclodeFirmas: " & ex.Message)
        End Try
    End Sub

    Private Sub PerformAdministracionDeMenusVisuales()
        Try
            Using frm As New xEBD350010()
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show("PerformAdministracionDeMenusVisuales: " & ex.Message)
        End Try
    End Sub

    Private Sub PerfromVerFirmas()
        Try
            Using frm As New xEBD330010()
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show("PerformVerFirmas: " & ex.Message)
        End Try
    End Sub
    Private Sub PerformAdministracionDeNotificaciones()
        Try
            Using frm As New MINETRA.WinForms.eBOOK.Forms.xEBD650010()
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show("PerformAdministracionDeNotificaciones: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shown modally without Using, so this method does not dispose the form. Exceptions are shown
    ''' in a message box.
    ''' </summary>
    Private Sub PerformActualizaProyectoConBiblioteca1()
        Try
            Dim frm As New MINETRA.WinForms.eBook.Forms.xAsisCheckBiblio
            frm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("PerformAdministracionDeMenusVisuales: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Inside PerformForm with an MDI parent, Show returns at once. So this Try catches only errors
    ''' raised while the form is built and first shown, not later ones inside the form.
    ''' </summary>
    Private Sub PerformAdministracionDashboards()
        Try
            PerformForm(New MINETRA.WinForms.eBook.Forms.xEBD450010)
        Catch ex As Exception
            MessageBox.Show("PerformAdministracionDashboards: " & ex.Message)
        End Try
    End Sub
    Private Sub PerformDiseñadorDashboards()
        Try
            Using frm As New MINETRA.WinForms.eBOOK.Forms.xEBD480010
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show("PerformAdministracionDashboards: " & ex.Message)
        End Try
    End Sub
    Private Sub PerformNewSQLVirtualBookOracleForm()
        Using frm As New EC500010

            frm.ShowDialog()
        End Using
    End Sub
    Private Sub PerformDeleteXMLSubsets()
        'Borra los subsets y templates, que sirven de plantilla para imprimir libros

        'Borrando la carpeta temp 
        Try
            If (New CLS_ProductInfo().GetEntityObject().EstuderVersion < "5.0.0.1") Then
                'carpeta temporal de reportes
                If (Directory.Exists("Temp")) Then
                    Dim ArchivosTemp() As String = Directory.GetFiles(String.Format("{0}\Temp\", Environment.CurrentDirectory), "*.xml")
                    For index = 0 To ArchivosTemp.Length - 1
                        File.Delete(ArchivosTemp(index))
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same pattern as PerformAdministracionDashboards. With an MDI parent, only errors raised
    ''' while creating and first showing the form reach this Catch.
    ''' </summary>
    Private Sub PerformUpdateMenusProyect()

        Try
            PerformForm(New MINETRA.WinForms.xEBW100010())
        Catch ex As Exception
            MessageBox.Show("PerformAdministracionDashboards: " & ex.Message)
        End Try
    End Sub
End Class
