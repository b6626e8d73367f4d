Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

Namespace Common
''' <summary>
''' Base of the program's screens: a ribbon on top, the screen's panel in the middle and a status
''' bar with the screen's name and its messages.
''' </summary>
Public Class eBookGeneralRibbonForm
    Inherits RibbonForm

    Friend WithEvents RibbonControl As New RibbonControl With {.Dock = DockStyle.Top}
    Friend WithEvents ClientPanel As New DevExpress.XtraEditors.PanelControl With {.Dock = DockStyle.Fill}
    Friend WithEvents RibbonStatusBar As New RibbonStatusBar With {.Dock = DockStyle.Bottom}
    Friend WithEvents FormNameBarStaticItem As New BarStaticItem
    Friend WithEvents ProgramMessageBarStaticItem As New BarStaticItem
    Friend WithEvents GeneralSmallImageCollection As New DevExpress.Utils.ImageCollection
    Friend WithEvents RepositoryItemProgressBar1 As New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar

    ''' <summary>
    ''' True until the screen's first activation has loaded it.
    ''' </summary>
    Protected bStart As Boolean = True

    ''' <summary>
    ''' False while an action runs, so other clicks are ignored.
    ''' </summary>
    Protected bEnableEvents As Boolean = True

    Public Sub New()
        Controls.Add(ClientPanel)
        Controls.Add(RibbonControl)
        Controls.Add(RibbonStatusBar)
        RibbonControl.StatusBar = RibbonStatusBar
        RibbonStatusBar.ItemLinks.Add(FormNameBarStaticItem)
        RibbonStatusBar.ItemLinks.Add(ProgramMessageBarStaticItem)
    End Sub

    Protected Sub SetProgramMessage(Message As String)
        ProgramMessageBarStaticItem.Caption = Message
    End Sub

End Class
End Namespace
