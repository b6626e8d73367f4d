Partial Class xEBM100012
    Inherits MINETRA.WinForms.MinetraMainMenuRibbonMDIForm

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
