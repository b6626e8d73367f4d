Namespace eBOOK
''' <summary>
''' Screen EC500010: opens with the members its callers set.
''' </summary>
Public Class EC500010
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
