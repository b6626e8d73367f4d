Namespace eBOOK
''' <summary>
''' Screen frmUpdateBookFromBook: opens with the members its callers set.
''' </summary>
Public Class frmUpdateBookFromBook
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
