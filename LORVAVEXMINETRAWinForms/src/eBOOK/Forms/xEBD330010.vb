Namespace eBook.Forms
''' <summary>
''' Screen xEBD330010: opens with the members its callers set.
''' </summary>
Public Class xEBD330010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
