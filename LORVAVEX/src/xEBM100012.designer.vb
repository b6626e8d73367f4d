<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class xEBM100012
    Inherits MINETRA.WinForms.MinetraMainMenuRibbonMDIForm

    'Required by the Windows Form Designer
    Private Sub InitializeComponent()
        Me.BasicUtilitiesBarSubItem = New DevExpress.XtraBars.BarSubItem()
        Me.AdvancedUtilitiesBarSubItem = New DevExpress.XtraBars.BarSubItem()
        Me.UserAndPrivilegsBarSubItem = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.GeneralConfigBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ExitBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuConfigurationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.UserConfigurationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.PositionConfigurationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.GroupConfigurationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuPermisionsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BookDeleteBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ImportBookFromProjectBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDEA_CreateCommonTemplateBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDEB_ImportCommonTemplateBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ExecuteChkBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuABE_ProcessConfigBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuABG_TaskListsBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuABH_IntegradorBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ScheduleConfigBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.SemaphoreBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.DirectoryConfigurationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.AvisosBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.CicloDeFirmasBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.AccountConsolidationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.PrismaGetMonthBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.TecMilCreateWSBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.TecMilListDistributionBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.TecMilPromoterListBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BanquetesBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuEG_DineroElectronicoBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.UtilitiesRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.UtilitiesRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.SuspendLayout()
        Me.GeneralConfigBarButtonItem.Caption = "Configuración general"
        Me.GeneralConfigBarButtonItem.Name = "GeneralConfigBarButtonItem"
        Me.ExitBarButtonItem.Caption = "Salir"
        Me.ExitBarButtonItem.Name = "ExitBarButtonItem"
        Me.MenuConfigurationBarButtonItem.Caption = "Menús"
        Me.MenuConfigurationBarButtonItem.Name = "MenuConfigurationBarButtonItem"
        Me.UserConfigurationBarButtonItem.Caption = "Usuarios"
        Me.UserConfigurationBarButtonItem.Name = "UserConfigurationBarButtonItem"
        Me.PositionConfigurationBarButtonItem.Caption = "Puestos"
        Me.PositionConfigurationBarButtonItem.Name = "PositionConfigurationBarButtonItem"
        Me.GroupConfigurationBarButtonItem.Caption = "Grupos"
        Me.GroupConfigurationBarButtonItem.Name = "GroupConfigurationBarButtonItem"
        Me.MenuPermisionsBarButtonItem.Caption = "Permisos de menús"
        Me.MenuPermisionsBarButtonItem.Name = "MenuPermisionsBarButtonItem"
        Me.BookDeleteBarButtonItem.Caption = "Borrar books"
        Me.BookDeleteBarButtonItem.Name = "BookDeleteBarButtonItem"
        Me.ImportBookFromProjectBarButtonItem.Caption = "Importar book de otro proyecto"
        Me.ImportBookFromProjectBarButtonItem.Name = "ImportBookFromProjectBarButtonItem"
        Me.mnuDEA_CreateCommonTemplateBarButtonItem.Caption = "Crear plantilla común"
        Me.mnuDEA_CreateCommonTemplateBarButtonItem.Name = "mnuDEA_CreateCommonTemplateBarButtonItem"
        Me.mnuDEB_ImportCommonTemplateBarButtonItem.Caption = "Importar con plantilla común"
        Me.mnuDEB_ImportCommonTemplateBarButtonItem.Name = "mnuDEB_ImportCommonTemplateBarButtonItem"
        Me.ExecuteChkBarButtonItem.Caption = "Verificar tablas"
        Me.ExecuteChkBarButtonItem.Name = "ExecuteChkBarButtonItem"
        Me.mnuABE_ProcessConfigBarButtonItem.Caption = "Procesos"
        Me.mnuABE_ProcessConfigBarButtonItem.Name = "mnuABE_ProcessConfigBarButtonItem"
        Me.mnuABG_TaskListsBarButtonItem.Caption = "Listas de tareas"
        Me.mnuABG_TaskListsBarButtonItem.Name = "mnuABG_TaskListsBarButtonItem"
        Me.mnuABH_IntegradorBarButtonItem.Caption = "Integrador"
        Me.mnuABH_IntegradorBarButtonItem.Name = "mnuABH_IntegradorBarButtonItem"
        Me.ScheduleConfigBarButtonItem.Caption = "Agenda"
        Me.ScheduleConfigBarButtonItem.Name = "ScheduleConfigBarButtonItem"
        Me.SemaphoreBarButtonItem.Caption = "Semáforos"
        Me.SemaphoreBarButtonItem.Name = "SemaphoreBarButtonItem"
        Me.DirectoryConfigurationBarButtonItem.Caption = "Directorio"
        Me.DirectoryConfigurationBarButtonItem.Name = "DirectoryConfigurationBarButtonItem"
        Me.AvisosBarButtonItem.Caption = "Avisos"
        Me.AvisosBarButtonItem.Name = "AvisosBarButtonItem"
        Me.CicloDeFirmasBarButtonItem.Caption = "Ciclo de firmas"
        Me.CicloDeFirmasBarButtonItem.Name = "CicloDeFirmasBarButtonItem"
        Me.AccountConsolidationBarButtonItem.Caption = "Consolidación de cuentas"
        Me.AccountConsolidationBarButtonItem.Name = "AccountConsolidationBarButtonItem"
        Me.PrismaGetMonthBarButtonItem.Caption = "Prisma: obtener mes"
        Me.PrismaGetMonthBarButtonItem.Name = "PrismaGetMonthBarButtonItem"
        Me.TecMilCreateWSBarButtonItem.Caption = "TecMil: crear WS"
        Me.TecMilCreateWSBarButtonItem.Name = "TecMilCreateWSBarButtonItem"
        Me.TecMilListDistributionBarButtonItem.Caption = "TecMil: lista de distribución"
        Me.TecMilListDistributionBarButtonItem.Name = "TecMilListDistributionBarButtonItem"
        Me.TecMilPromoterListBarButtonItem.Caption = "TecMil: lista de promotores"
        Me.TecMilPromoterListBarButtonItem.Name = "TecMilPromoterListBarButtonItem"
        Me.BanquetesBarButtonItem.Caption = "Banquetes"
        Me.BanquetesBarButtonItem.Name = "BanquetesBarButtonItem"
        Me.mnuEG_DineroElectronicoBarButtonItem.Caption = "Dinero electrónico"
        Me.mnuEG_DineroElectronicoBarButtonItem.Name = "mnuEG_DineroElectronicoBarButtonItem"
        Me.BarButtonItem1.Caption = "BarButtonItem1"
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem2.Caption = "BarButtonItem2"
        Me.BarButtonItem2.Name = "BarButtonItem2"
        Me.BarButtonItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.BarButtonItem2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.BasicUtilitiesBarSubItem.Caption = "Utilerías básicas"
        Me.BasicUtilitiesBarSubItem.Name = "BasicUtilitiesBarSubItem"
        Me.BasicUtilitiesBarSubItem.ItemLinks.Add(Me.BookDeleteBarButtonItem)
        Me.BasicUtilitiesBarSubItem.ItemLinks.Add(Me.ImportBookFromProjectBarButtonItem)
        Me.BasicUtilitiesBarSubItem.ItemLinks.Add(Me.mnuDEA_CreateCommonTemplateBarButtonItem)
        Me.BasicUtilitiesBarSubItem.ItemLinks.Add(Me.mnuDEB_ImportCommonTemplateBarButtonItem)
        Me.BasicUtilitiesBarSubItem.ItemLinks.Add(Me.ExecuteChkBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.Caption = "Utilerías avanzadas"
        Me.AdvancedUtilitiesBarSubItem.Name = "AdvancedUtilitiesBarSubItem"
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.mnuABE_ProcessConfigBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.mnuABG_TaskListsBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.mnuABH_IntegradorBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.ScheduleConfigBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.SemaphoreBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.DirectoryConfigurationBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.AvisosBarButtonItem)
        Me.AdvancedUtilitiesBarSubItem.ItemLinks.Add(Me.CicloDeFirmasBarButtonItem)
        Me.UserAndPrivilegsBarSubItem.Caption = "Usuarios y privilegios"
        Me.UserAndPrivilegsBarSubItem.Name = "UserAndPrivilegsBarSubItem"
        Me.UserAndPrivilegsBarSubItem.ItemLinks.Add(Me.MenuConfigurationBarButtonItem)
        Me.UserAndPrivilegsBarSubItem.ItemLinks.Add(Me.UserConfigurationBarButtonItem)
        Me.UserAndPrivilegsBarSubItem.ItemLinks.Add(Me.PositionConfigurationBarButtonItem)
        Me.UserAndPrivilegsBarSubItem.ItemLinks.Add(Me.GroupConfigurationBarButtonItem)
        Me.UserAndPrivilegsBarSubItem.ItemLinks.Add(Me.MenuPermisionsBarButtonItem)
        Me.BarSubItem1.Caption = "Módulos"
        Me.BarSubItem1.Name = "BarSubItem1"
        Me.BarSubItem1.ItemLinks.Add(Me.AccountConsolidationBarButtonItem)
        Me.BarSubItem1.ItemLinks.Add(Me.PrismaGetMonthBarButtonItem)
        Me.BarSubItem1.ItemLinks.Add(Me.TecMilCreateWSBarButtonItem)
        Me.BarSubItem1.ItemLinks.Add(Me.TecMilListDistributionBarButtonItem)
        Me.BarSubItem1.ItemLinks.Add(Me.TecMilPromoterListBarButtonItem)
        Me.BarSubItem1.ItemLinks.Add(Me.BanquetesBarButtonItem)
        Me.BarSubItem1.ItemLinks.Add(Me.mnuEG_DineroElectronicoBarButtonItem)
        Me.BarSubItem2.Caption = "Sistema"
        Me.BarSubItem2.Name = "BarSubItem2"
        Me.BarSubItem2.ItemLinks.Add(Me.GeneralConfigBarButtonItem)
        Me.BarSubItem2.ItemLinks.Add(Me.ExitBarButtonItem)
        Me.BarSubItem2.ItemLinks.Add(Me.BarButtonItem1)
        Me.BarSubItem2.ItemLinks.Add(Me.BarButtonItem2)
        Me.UtilitiesRibbonPageGroup.Name = "UtilitiesRibbonPageGroup"
        Me.UtilitiesRibbonPageGroup.Text = "Utilerías"
        Me.UtilitiesRibbonPageGroup.ItemLinks.Add(Me.BasicUtilitiesBarSubItem)
        Me.UtilitiesRibbonPageGroup.ItemLinks.Add(Me.AdvancedUtilitiesBarSubItem)
        Me.UtilitiesRibbonPageGroup.ItemLinks.Add(Me.UserAndPrivilegsBarSubItem)
        Me.UtilitiesRibbonPageGroup.ItemLinks.Add(Me.BarSubItem1)
        Me.UtilitiesRibbonPageGroup.ItemLinks.Add(Me.BarSubItem2)
        Me.UtilitiesRibbonPage.Name = "UtilitiesRibbonPage"
        Me.UtilitiesRibbonPage.Text = "Utilerías"
        Me.UtilitiesRibbonPage.Groups.Add(Me.UtilitiesRibbonPageGroup)
        Me.RibbonControl.Pages.Add(Me.UtilitiesRibbonPage)
        '
        'xEBM100012
        '
        Me.Name = "xEBM100012"
        Me.Text = "LORVAVEX"
        Me.ClientSize = New System.Drawing.Size(1024, 640)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UtilitiesRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents UtilitiesRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup

    Friend WithEvents BookDeleteBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ExitBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents AccountConsolidationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PrismaGetMonthBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TecMilCreateWSBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TecMilListDistributionBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TecMilPromoterListBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BanquetesBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuDEA_CreateCommonTemplateBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuDEB_ImportCommonTemplateBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImportBookFromProjectBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuABE_ProcessConfigBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuABG_TaskListsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuABH_IntegradorBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuEG_DineroElectronicoBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ExecuteChkBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ScheduleConfigBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SemaphoreBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DirectoryConfigurationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents AvisosBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GeneralConfigBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuConfigurationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents UserConfigurationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BasicUtilitiesBarSubItem As DevExpress.XtraBars.BarSubItem
    Friend WithEvents AdvancedUtilitiesBarSubItem As DevExpress.XtraBars.BarSubItem
    Friend WithEvents UserAndPrivilegsBarSubItem As DevExpress.XtraBars.BarSubItem
    Friend WithEvents PositionConfigurationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GroupConfigurationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents CicloDeFirmasBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPermisionsBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
End Class
