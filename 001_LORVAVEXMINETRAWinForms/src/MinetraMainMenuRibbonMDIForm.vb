Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

''' <summary>
''' MDI base of the main menu: the ribbon with the items common to every main menu, and the status
''' bar with the screen's name and its messages.
''' </summary>
Public Class MinetraMainMenuRibbonMDIForm
    Inherits RibbonForm

    Friend WithEvents RibbonControl As New RibbonControl With {.Dock = DockStyle.Top}
    Friend WithEvents RibbonStatusBar As New RibbonStatusBar With {.Dock = DockStyle.Bottom}
    Friend WithEvents MainRibbonPage As New RibbonPage With {.Text = "Configuración"}
    Friend WithEvents SecurityRibbonPageGroup As New RibbonPageGroup With {.Text = "Seguridad"}
    Friend WithEvents ConfigurationRibbonPageGroup As New RibbonPageGroup With {.Text = "Configuración"}
    Friend WithEvents blblForma As New BarStaticItem
    Friend WithEvents ProgramMessageBarStaticItem As New BarStaticItem
    Friend WithEvents PermisosGruposBarButtonItem As New BarButtonItem With {.Caption = "Permisos por grupo"}
    Friend WithEvents PermisosPuestoBarButtonItem As New BarButtonItem With {.Caption = "Permisos por puesto"}
    Friend WithEvents ProceduresBarButtonItem As New BarButtonItem With {.Caption = "Procedimientos"}
    Friend WithEvents AccountingSystemBarButtonItem As New BarButtonItem With {.Caption = "Sistemas contables"}
    Friend WithEvents NotificacionesBarButtonItem As New BarButtonItem With {.Caption = "Notificaciones"}
    Friend WithEvents BarButtonItem6 As New BarButtonItem With {.Caption = "Menús"}
    Friend WithEvents MenuVisualBarButtonItem As New BarButtonItem With {.Caption = "Menús visuales"}
    Friend WithEvents AdminDashboardBarButtonItem As New BarButtonItem With {.Caption = "Administrar tableros"}
    Friend WithEvents DesignDashboardBarButtonItem As New BarButtonItem With {.Caption = "Diseñar tableros"}
    Friend WithEvents Integrador2BarButtonItem As New BarButtonItem With {.Caption = "Integrador"}
    Friend WithEvents ConfScheduleBarButtonItem As New BarButtonItem With {.Caption = "Agenda"}
    Friend WithEvents NewVirtualBookOracleBarButtonItem As New BarButtonItem With {.Caption = "Book virtual Oracle"}
    Friend WithEvents ActualizarMenusProyectoBarButtonItem As New BarButtonItem With {.Caption = "Actualizar menús del proyecto"}

    ''' <summary>
    ''' False while an option runs, so other clicks are ignored.
    ''' </summary>
    Protected bEnableEvents As Boolean = True

    Public Sub New()
        IsMdiContainer = True
        Controls.Add(RibbonControl)
        Controls.Add(RibbonStatusBar)
        RibbonControl.StatusBar = RibbonStatusBar
        RibbonControl.Pages.Add(MainRibbonPage)
        MainRibbonPage.Groups.AddRange(New RibbonPageGroup() {SecurityRibbonPageGroup, ConfigurationRibbonPageGroup})
        For Each item As BarItem In New BarItem() {PermisosGruposBarButtonItem, PermisosPuestoBarButtonItem}
            SecurityRibbonPageGroup.ItemLinks.Add(item)
        Next
        For Each item As BarItem In New BarItem() {ProceduresBarButtonItem, AccountingSystemBarButtonItem, NotificacionesBarButtonItem, BarButtonItem6,
                                                   MenuVisualBarButtonItem, AdminDashboardBarButtonItem, DesignDashboardBarButtonItem, Integrador2BarButtonItem,
                                                   ConfScheduleBarButtonItem, NewVirtualBookOracleBarButtonItem, ActualizarMenusProyectoBarButtonItem}
            ConfigurationRibbonPageGroup.ItemLinks.Add(item)
        Next
        RibbonStatusBar.ItemLinks.Add(blblForma)
        RibbonStatusBar.ItemLinks.Add(ProgramMessageBarStaticItem)
    End Sub

    Private Sub MinetraMainMenuRibbonMDIForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetCenterPanelImage()
    End Sub

    ''' <summary>
    ''' Shows the corporate logo in the center panel; the base shows none.
    ''' </summary>
    Protected Overridable Sub GetCenterPanelImage()
    End Sub

    Protected Sub SetProgramMessage(Message As String)
        ProgramMessageBarStaticItem.Caption = Message
    End Sub

End Class
