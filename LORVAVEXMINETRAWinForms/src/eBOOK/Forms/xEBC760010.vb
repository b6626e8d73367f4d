Namespace eBook.Forms
''' <summary>
''' Screen xEBC760010: opens with the members its callers set.
''' </summary>
Public Class xEBC760010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
