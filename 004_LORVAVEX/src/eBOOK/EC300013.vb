Namespace eBOOK
''' <summary>
''' Screen EC300013: opens with the members its callers set.
''' </summary>
Public Class EC300013
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
