Namespace eBook.Forms
''' <summary>
''' Screen xEBC970010: opens with the members its callers set.
''' </summary>
Public Class xEBC970010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
