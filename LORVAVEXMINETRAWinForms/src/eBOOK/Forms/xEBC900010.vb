Namespace eBook.Forms
''' <summary>
''' Screen xEBC900010: opens with the members its callers set.
''' </summary>
Public Class xEBC900010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
