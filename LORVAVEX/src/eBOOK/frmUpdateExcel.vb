Namespace eBOOK
''' <summary>
''' Screen frmUpdateExcel: opens with the members its callers set.
''' </summary>
Public Class frmUpdateExcel
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
