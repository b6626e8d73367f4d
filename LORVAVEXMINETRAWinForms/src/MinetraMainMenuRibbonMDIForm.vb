Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

''' <summary>
''' MDI base of the main menu: the ribbon with the items common to every main menu, and the status
''' bar with the screen's name and its messages.
''' </summary>
Public Class MinetraMainMenuRibbonMDIForm
    Inherits RibbonForm

    ''' <summary>
    ''' Created with the form. The constructor places each of them, so a new ribbon item needs both
    ''' a field here and a link in the constructor.
    ''' </summary>
    Protected Friend WithEvents RibbonControl As New RibbonControl With {.Dock = DockStyle.Top}
    Protected Friend WithEvents RibbonStatusBar As New RibbonStatusBar With {.Dock = DockStyle.Bottom}
    Protected Friend WithEvents MainRibbonPage As New RibbonPage With {.Text = "Configuración"}
    Protected Friend WithEvents SecurityRibbonPageGroup As New RibbonPageGroup With {.Text = "Seguridad"}
    Protected Friend WithEvents ConfigurationRibbonPageGroup As New RibbonPageGroup With {.Text = "Configuración"}
    Protected Friend WithEvents blblForma As New BarStaticItem
    ''' <summary>
    ''' Its caption is the only thing SetProgramMessage changes.
    ''' </summary>
    Protected Friend WithEvents ProgramMessageBarStaticItem As New BarStaticItem
    Protected Friend WithEvents PermisosGruposBarButtonItem As New BarButtonItem With {.Caption = "Permisos por grupo"}
    Protected Friend WithEvents PermisosPuestoBarButtonItem As New BarButtonItem With {.Caption = "Permisos por puesto"}
    Protected Friend WithEvents ProceduresBarButtonItem As New BarButtonItem With {.Caption = "Procedimientos"}
    Protected Friend WithEvents AccountingSystemBarButtonItem As New BarButtonItem With {.Caption = "Sistemas contables"}
    Protected Friend WithEvents NotificacionesBarButtonItem As New BarButtonItem With {.Caption = "Notificaciones"}
    Protected Friend WithEvents BarButtonItem6 As New BarButtonItem With {.Caption = "Menús"}
    Protected Friend WithEvents MenuVisualBarButtonItem As New BarButtonItem With {.Caption = "Menús visuales"}
    Protected Friend WithEvents AdminDashboardBarButtonItem As New BarButtonItem With {.Caption = "Administrar tableros"}
    Protected Friend WithEvents DesignDashboardBarButtonItem As New BarButtonItem With {.Caption = "Diseñar tableros"}
    Protected Friend WithEvents Integrador2BarButtonItem As New BarButtonItem With {.Caption = "Integrador"}
    Protected Friend WithEvents ConfScheduleBarButtonItem As New BarButtonItem With {.Caption = "Agenda"}
    Protected Friend WithEvents NewVirtualBookOracleBarButtonItem As New BarButtonItem With {.Caption = "Book virtual Oracle"}
    Protected Friend WithEvents ActualizarMenusProyectoBarButtonItem As New BarButtonItem With {.Caption = "Actualizar menús del proyecto"}

    ''' <summary>
    ''' False while an option runs, so other clicks are ignored.
    ''' </summary>
    Protected bEnableEvents As Boolean = True

    Public Sub New()
        ' Makes this form an MDI container, so forms whose MdiParent is this form open inside its
        ' client area.
        IsMdiContainer = True
        Controls.Add(RibbonControl)
        Controls.Add(RibbonStatusBar)
        ' Associates the status bar with the ribbon control; both were added to Controls just
        ' before.
        RibbonControl.StatusBar = RibbonStatusBar
        ' There is a single page. AddRange keeps the array's order, so the Seguridad group comes
        ' before the Configuración group.
        RibbonControl.Pages.Add(MainRibbonPage)
        MainRibbonPage.Groups.AddRange(New RibbonPageGroup() {SecurityRibbonPageGroup, ConfigurationRibbonPageGroup})
        ' Links are added in the array's order, which is the order the two permission buttons show
        ' in the Seguridad group.
        For Each item As BarItem In New BarItem() {PermisosGruposBarButtonItem, PermisosPuestoBarButtonItem}
            SecurityRibbonPageGroup.ItemLinks.Add(item)
        Next
        ' The eleven configuration buttons are linked in this order, so reordering the array
        ' reorders the group.
        For Each item As BarItem In New BarItem() {ProceduresBarButtonItem, AccountingSystemBarButtonItem, NotificacionesBarButtonItem, BarButtonItem6,
                                                   MenuVisualBarButtonItem, AdminDashboardBarButtonItem, DesignDashboardBarButtonItem, Integrador2BarButtonItem,
                                                   ConfScheduleBarButtonItem, NewVirtualBookOracleBarButtonItem, ActualizarMenusProyectoBarButtonItem}
            ConfigurationRibbonPageGroup.ItemLinks.Add(item)
        Next
        ' blblForma is linked first, so it comes before the message item on the status bar.
        RibbonStatusBar.ItemLinks.Add(blblForma)
        RibbonStatusBar.ItemLinks.Add(ProgramMessageBarStaticItem)
    End Sub

    Private Sub MinetraMainMenuRibbonMDIForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load calls the overridable hook once, after the constructor has built the ribbon and
        ' status bar. A derived menu that overrides GetCenterPanelImage places its image at this
        ' point; the base does nothing.
        GetCenterPanelImage()
    End Sub

    ''' <summary>
    ''' Shows the corporate logo in the center panel; the base shows none.
    ''' </summary>
    Protected Overridable Sub GetCenterPanelImage()
    End Sub

    Protected Sub SetProgramMessage(Message As String)
        ' Overwrites the previous caption, so only the latest message is shown.
        ProgramMessageBarStaticItem.Caption = Message
    End Sub

End Class
