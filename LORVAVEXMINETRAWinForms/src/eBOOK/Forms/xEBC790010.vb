Namespace eBook.Forms
''' <summary>
''' Screen xEBC790010: opens with the members its callers set.
''' </summary>
Public Class xEBC790010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
