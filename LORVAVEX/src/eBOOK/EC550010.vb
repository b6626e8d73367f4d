Namespace eBOOK
''' <summary>
''' Screen EC550010: opens with the members its callers set.
''' </summary>
Public Class EC550010
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm
End Class
End Namespace
