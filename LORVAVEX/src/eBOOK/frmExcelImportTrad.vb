Namespace eBOOK
''' <summary>
''' Screen frmExcelImportTrad: opens with the members its callers set.
''' </summary>
Public Class frmExcelImportTrad
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
