Namespace eBOOK
''' <summary>
''' Screen frm_BooksVirtuales: opens with the members its callers set.
''' </summary>
Public Class frm_BooksVirtuales
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
