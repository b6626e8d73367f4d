Namespace eBook.Forms
''' <summary>
''' Screen xEBC730011: opens with the members its callers set.
''' </summary>
Public Class xEBC730011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
