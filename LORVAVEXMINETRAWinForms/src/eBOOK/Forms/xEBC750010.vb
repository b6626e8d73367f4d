Namespace eBook.Forms
''' <summary>
''' Screen xEBC750010: opens with the members its callers set.
''' </summary>
Public Class xEBC750010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
