Namespace eBook.Forms
''' <summary>
''' Screen xEBD480010: opens with the members its callers set.
''' </summary>
Public Class xEBD480010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
