' Serves as the ribbon main menu form. Most ribbon button handlers pass a fixed option code, plus
' their own name as a label, to PerformOption, which builds a MenuOptions object from that code
' and runs it with this form as parent. The bEnableEvents flag is shared state: PerformOption
' clears it while an option runs and restores it afterwards, so a second click arriving meanwhile
' does nothing. On load the form first checks the client configuration and, when no client name is
' stored, shows the configuration dialog before the form's caption is set. One button opens its
' dialog directly and one closes the form.
Imports dxMode = DevExpress.LookAndFeel
Imports LORVAVEX.MINETRA.CoreFoundation.DataSource
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.Estuder.Forms
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.ModFunciones

Partial Public Class xEBM100012
    Inherits MinetraMainMenuRibbonMDIForm

#Region "System Generated Code"

    ''' <summary>
    ''' This is the typical handler shape. The first argument is only used as a prefix in the error
    ''' message PerformOption shows, and the second is the option code handed unchanged to
    ''' MenuOptions. Adding a menu entry means adding a handler of this shape with a new code.
    ''' </summary>
    Private Sub MenuConfigurationBarButtonItem_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuConfigurationBarButtonItem.ItemClick
        PerformOption("MenuConfigurationBarButtonItem_ItemClick", "F")
    End Sub

    Private Sub UserConfigurationBarButtonItem_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles UserConfigurationBarButtonItem.ItemClick
        PerformOption("UserConfigurationBarButtonItem_ItemClick", "G")
    End Sub

    Private Sub PositionConfigurationBarButtonItem_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles PositionConfigurationBarButtonItem.ItemClick
        PerformOption("PositionConfigurationBarButtonItem_ItemClick", "XPWC120011")
    End Sub

    Private Sub GroupConfigurationBarButtonItem_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles GroupConfigurationBarButtonItem.ItemClick
        PerformOption("GroupConfigurationBarButtonItem_ItemClick", "XPWC170011")
    End Sub

    Private Sub MenuPermisionsBarButtonItem_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPermisionsBarButtonItem.ItemClick
        PerformOption("MenuPermisionsBarButtonItem_ItemClick", "XESC120011")
    End Sub

    Private Sub xEBM100012_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This runs before the caption is set. If the configuration dialog is shown, it is modal,
        ' so the rest of Load waits until it closes. An exception from the check propagates out of
        ' Load because ChekWizardConfigurationInfo rethrows it.
        ChekWizardConfigurationInfo()
        '-- Setting the name of the logic screen on Approvals controls
        blblForma.Caption = [Name]
        ' The flag is a member of ModFunciones rather than of this form, so setting it here
        ' changes the value seen by every other reader of ModFunciones.DesignMode.
        ModFunciones.DesignMode = True 'se requiere un acceso directo para el ejecutable update40.v40.x.exe

    End Sub

    Private Sub PermisosGruposBarButtonItem_ItemClick(sender As Object,
                                                      e As DevExpress.XtraBars.ItemClickEventArgs) _
                                                      Handles PermisosGruposBarButtonItem.ItemClick
        PerformOption("PermisosGruposBarButtonItem_ItemClick", "xESC140011")

    End Sub

    Private Sub PermisosPuestoBarButtonItem_ItemClick(sender As Object,
                                                      e As DevExpress.XtraBars.ItemClickEventArgs) _
                                                      Handles PermisosPuestoBarButtonItem.ItemClick
        PerformOption("PermisosPuestoBarButtonItem_ItemClick", "xESC150011")
    End Sub

    Private Sub ProceduresBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ProceduresBarButtonItem.ItemClick
        PerformOption("ProceduresBarButtonItem_ItemClick", "xEBD140010")
    End Sub

    Private Sub AccountingSystemBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AccountingSystemBarButtonItem.ItemClick
        PerformOption("AccountingSystemBarButtonItem_ItemClick", "xEBD200010")
    End Sub

    Private Sub NotificacionesBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles NotificacionesBarButtonItem.ItemClick
        PerformOption("NotificacionesBarButtonItem_ItemClick", "XEBD650010")
    End Sub

    Private Sub CicloDeFirmasBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles CicloDeFirmasBarButtonItem.ItemClick
        PerformOption("CicloDeFirmasBarButtonItem_ItemClick", "XEBD270010")
    End Sub

    ''' <summary>
    ''' Unlike the other buttons, this one skips PerformOption: it builds xEBC550010 directly and
    ''' shows it modally. There is no bEnableEvents guard, no wait cursor and no message box on
    ''' failure. The Using block disposes the dialog once it is closed.
    ''' </summary>
    Private Sub BarButtonItem6_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        Using xMen As New xEBC550010
            xMen.ShowDialog()
        End Using
    End Sub

    Private Sub MenuVisualBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuVisualBarButtonItem.ItemClick
        PerformOption("MenuVisualBarButtonItem_ItemClick", "XEBD350010")
    End Sub

    Private Sub AdminDashboardBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AdminDashboardBarButtonItem.ItemClick
        PerformOption("AdminDashboardBarButtonItem_ItemClick", "XEBD450010")
    End Sub

    Private Sub DesignDashboardBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DesignDashboardBarButtonItem.ItemClick
        PerformOption("DesignDashboardBarButtonItem_ItemClick", "XEBD480010")
    End Sub

    Private Sub Integrador2BarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Integrador2BarButtonItem.ItemClick
        PerformOption("Integrador_BarButtonItem_ItemClick", "ABH2")
    End Sub

    Private Sub ConfScheduleBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ConfScheduleBarButtonItem.ItemClick
        PerformOption("ConfScheduleBarButtonItem_ItemClick", "FB")
    End Sub

    Private Sub AccountConsolidationBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AccountConsolidationBarButtonItem.ItemClick
        PerformOption("AccountConsolidationBarButtonItem_ItemClick", "EA")
    End Sub

    Private Sub PrismaGetMonthBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles PrismaGetMonthBarButtonItem.ItemClick
        PerformOption("PrismaGetMonthBarButtonItem_ItemClick", "EB")
    End Sub

    Private Sub AvisosBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AvisosBarButtonItem.ItemClick
        PerformOption("AvisosBarButtonItem_ItemClick", "ABL")
    End Sub

    Private Sub ScheduleConfigBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ScheduleConfigBarButtonItem.ItemClick
        PerformOption("ScheduleConfigBarButtonItem_ItemClick", "ABI")
    End Sub

    Private Sub BanquetesBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BanquetesBarButtonItem.ItemClick
        PerformOption("BanquetesBarButtonItem_ItemClick", "EF")
    End Sub

    Private Sub SemaphoreBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SemaphoreBarButtonItem.ItemClick
        PerformOption("SemaphoreBarButtonItem_ItemClick", "ABJ")
    End Sub

    Private Sub BookDeleteBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BookDeleteBarButtonItem.ItemClick
        PerformOption("BookDeleteBarButtonItem_ItemClick", "DA")
    End Sub

    Private Sub TecMilCreateWSBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles TecMilCreateWSBarButtonItem.ItemClick
        PerformOption("TecMilCreateWSBarButtonItem_ItemClick", "EC")
    End Sub

    Private Sub DirectoryConfigurationBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DirectoryConfigurationBarButtonItem.ItemClick
        PerformOption("DirectoryConfigurationBarButtonItem_ItemClick", "ABK")
    End Sub

    Private Sub TecMilListDistributionBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles TecMilListDistributionBarButtonItem.ItemClick
        PerformOption("TecMilListDistributionBarButtonItem_ItemClick", "ED")
    End Sub

    Private Sub ExecuteChkBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ExecuteChkBarButtonItem.ItemClick
        PerformOption("ExecuteChkBarButtonItem_ItemClick", "DI")
    End Sub

    Private Sub TecMilPromoterListBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles TecMilPromoterListBarButtonItem.ItemClick
        PerformOption("TecMilPromoterListBarButtonItem_ItemClick", "EE")
    End Sub

    Private Sub GeneralConfigBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles GeneralConfigBarButtonItem.ItemClick
        PerformOption("GeneralConfigBarButtonItem_ItemClick", "A")
    End Sub

    Private Sub mnuABE_ProcessConfigBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuABE_ProcessConfigBarButtonItem.ItemClick
        PerformOption("mnuABE_ProcessConfigBarButtonItem_ItemClick", "ABE")
    End Sub

    Private Sub ImportBookFromProjectBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ImportBookFromProjectBarButtonItem.ItemClick
        PerformOption("ImportBookFromProjectBarButtonItem_ItemClick", "DB")
    End Sub

    Private Sub mnuABG_TaskListsBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuABG_TaskListsBarButtonItem.ItemClick
        PerformOption("mnuABG_TaskListsBarButtonItem_ItemClick", "ABG")
    End Sub

    Private Sub mnuABH_IntegradorBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuABH_IntegradorBarButtonItem.ItemClick
        PerformOption("mnuABH_IntegradorBarButtonItem_ItemClick", "ABH")
    End Sub

    Private Sub mnuDEA_CreateCommonTemplateBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDEA_CreateCommonTemplateBarButtonItem.ItemClick
        PerformOption("mnuDEA_CreateCommonTemplateBarButtonItem_ItemClick", "DEA")
    End Sub

    Private Sub mnuDEB_ImportCommonTemplateBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDEB_ImportCommonTemplateBarButtonItem.ItemClick
        PerformOption("mnuDEB_ImportCommonTemplateBarButtonItem_ItemClick", "DEB")
    End Sub

    Private Sub mnuEG_DineroElectronicoBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuEG_DineroElectronicoBarButtonItem.ItemClick
        PerformOption("mnuEG_DineroElectronicoBarButtonItem_ItemClick", "EG")
    End Sub

    ''' <summary>
    ''' This handler neither goes through PerformOption nor opens a dialog; it only closes this
    ''' form.
    ''' </summary>
    Private Sub ExitBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ExitBarButtonItem.ItemClick
        Close()
    End Sub
#End Region 'System Defined Code

    ''' <summary>
    ''' Because the override is empty and never calls MyBase, the base class implementation of this
    ''' method never runs for this form.
    ''' </summary>
    Protected Overrides Sub GetCenterPanelImage()
        'Does not update corporate logos in this logic screens 
    End Sub

    ''' <summary>
    ''' Sender is a label for error messages only, while sOption decides what MenuOptions does. The
    ''' whole body is skipped when bEnableEvents is False, so a click during a running option is
    ''' dropped, not queued. For example, clicking Notificaciones while the "XEBD650010" option is
    ''' still running returns at once without doing anything.
    ''' </summary>
    Private Sub PerformOption(ByVal Sender As String, ByVal sOption As String)
        If bEnableEvents Then
            bEnableEvents = False
            '-- Setting mouse cursor
            Cursor = Cursors.WaitCursor
            Try
                ' ParentForm is assigned before PerformOption is called, so the option already has
                ' this form set when it runs.
                Dim Options As New MenuOptions(sOption)
                Options.ParentForm = Me
                Options.PerformOption()
            Catch ex As Exception
                ' Any exception from building or running the option is shown as "label: message",
                ' for example "BookDeleteBarButtonItem_ItemClick: " followed by the exception
                ' text. It is not rethrown, so the menu stays usable after a failed option.
                MessageBox.Show(String.Format("{0}: {1}",
                                Sender, ex.Message))
            Finally
                ' The Finally block runs after success and after failure alike. It clears the
                ' program message, sets bEnableEvents back to True and resets the cursor. If the
                ' flag were left False, every later click routed through PerformOption would be
                ' ignored.
                SetProgramMessage("")
                bEnableEvents = True

                '-- Setting mouse cursor
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This is called once from Load. Any exception is passed on to the caller, after the Finally
    ''' block has cleared the program message and restored the cursor.
    ''' </summary>
    Private Function ChekWizardConfigurationInfo() As Boolean
        Try
            '-- Setting mouse cursor
            Cursor = Cursors.WaitCursor
            Dim ClientConfig As New CLS_ClientConfiguration

            ' A fresh CLS_ClientConfiguration is created on each call before GetConfig is read. A
            ' ClientName of Nothing or "" counts as missing and opens the xESC320010 dialog. Any
            ' other value, even one made only of spaces, skips the dialog.
            If String.IsNullOrEmpty(ClientConfig.GetConfig.ClientName) Then
                Using xForm As New xESC320010()
                    xForm.ShowDialog()
                End Using
            End If

        Catch ex As Exception
            '-- Throwing exception
            Throw ex
        Finally
            SetProgramMessage("")
            '--Restoring mouse cursor
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' As with every PerformOption caller, the first argument only labels error messages; what
    ''' actually runs is chosen by the code "FA".
    ''' </summary>
    Private Sub NewVirtualBookOracleBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles NewVirtualBookOracleBarButtonItem.ItemClick
        PerformOption("NewVirtualBookBarButtonItem_ItemClick", "FA")
    End Sub

    ''' <summary>
    ''' This handler follows the same forwarding pattern as those above, with "XEBW100010" as the
    ''' option code passed to MenuOptions.
    ''' </summary>
    Private Sub ActualizarMenusProyectoBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ActualizarMenusProyectoBarButtonItem.ItemClick
        PerformOption("ActualizarMenusProyectoBarButtonItem_ItemClick", "XEBW100010")
    End Sub
End Class
