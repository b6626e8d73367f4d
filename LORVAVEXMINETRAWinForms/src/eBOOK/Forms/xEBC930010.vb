Namespace eBook.Forms
''' <summary>
''' Screen xEBC930010: opens with the members its callers set.
''' </summary>
Public Class xEBC930010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
