Namespace eBOOK
''' <summary>
''' Screen frmConsolidation: opens with the members its callers set.
''' </summary>
Public Class frmConsolidation
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
