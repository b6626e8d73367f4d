Namespace eBook.Forms
''' <summary>
''' Screen xEBC260010: opens with the members its callers set.
''' </summary>
Public Class xEBC260010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
