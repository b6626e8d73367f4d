Namespace eBook.Forms
''' <summary>
''' Screen xEBC700011: opens with the members its callers set.
''' </summary>
Public Class xEBC700011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
