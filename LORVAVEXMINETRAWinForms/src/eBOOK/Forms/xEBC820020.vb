Namespace eBook.Forms
''' <summary>
''' Screen xEBC820020: opens with the members its callers set.
''' </summary>
Public Class xEBC820020
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
