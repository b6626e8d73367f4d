Namespace eBook.Forms
''' <summary>
''' Screen xEBD450010: opens with the members its callers set.
''' </summary>
Public Class xEBD450010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
