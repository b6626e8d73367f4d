Namespace eBOOK
''' <summary>
''' Screen frmExcelCreateCommonTemplate: opens with the members its callers set.
''' </summary>
Public Class frmExcelCreateCommonTemplate
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
