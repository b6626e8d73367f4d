Namespace eBOOK
''' <summary>
''' Screen frmFileVirtualBook: opens with the members its callers set.
''' </summary>
Public Class frmFileVirtualBook
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
