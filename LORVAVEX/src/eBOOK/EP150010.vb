Namespace eBOOK
''' <summary>
''' Screen EP150010: opens with the members its callers set.
''' </summary>
Public Class EP150010
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
