Namespace eBook.Forms
''' <summary>
''' Screen xEBD100010: opens with the members its callers set.
''' </summary>
Public Class xEBD100010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
