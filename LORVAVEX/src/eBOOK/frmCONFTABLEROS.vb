Namespace eBOOK
''' <summary>
''' Screen frmCONFTABLEROS: opens a dashboard's configuration in the given mode.
''' </summary>
Public Class frmCONFTABLEROS
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm

    Public Property Mode As Integer
    Public Property DashboardId As Integer

    Public Sub New(Mode As Integer, DashboardId As Integer)
        Me.Mode = Mode
        Me.DashboardId = DashboardId
    End Sub
End Class
End Namespace
