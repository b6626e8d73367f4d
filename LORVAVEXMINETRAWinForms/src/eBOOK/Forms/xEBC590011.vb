Namespace eBook.Forms
''' <summary>
''' Screen xEBC590011: opens with the members its callers set.
''' </summary>
Public Class xEBC590011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
