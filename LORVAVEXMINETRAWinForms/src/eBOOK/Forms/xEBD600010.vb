Namespace eBook.Forms
''' <summary>
''' Screen xEBD600010: opens with the members its callers set.
''' </summary>
Public Class xEBD600010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
