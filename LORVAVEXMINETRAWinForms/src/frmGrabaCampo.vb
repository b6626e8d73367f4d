''' <summary>
''' Screen frmGrabaCampo: opens with the members its callers set.
''' </summary>
Public Class frmGrabaCampo
    Inherits Common.eBookGeneralRibbonForm

    Public Property IdFactura As String
    Public Property Serie As String
End Class
