Namespace eBook.Forms
''' <summary>
''' Screen xEBC800010: opens with the members its callers set.
''' </summary>
Public Class xEBC800010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
