Namespace eBOOK
''' <summary>
''' Screen frmTablerosdeControl: opens with the members its callers set.
''' </summary>
Public Class frmTablerosdeControl
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm

    Public Property AdvancedMode As Boolean
End Class
End Namespace
