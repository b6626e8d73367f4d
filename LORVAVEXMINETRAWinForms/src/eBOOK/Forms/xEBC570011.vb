Namespace eBook.Forms
''' <summary>
''' Screen xEBC570011: opens with the members its callers set.
''' </summary>
Public Class xEBC570011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
