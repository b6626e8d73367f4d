Namespace eBOOK
''' <summary>
''' Screen frmEspiritBooks: opens with the members its callers set.
''' </summary>
Public Class frmEspiritBooks
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
