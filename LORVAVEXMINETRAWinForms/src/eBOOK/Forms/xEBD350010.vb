Namespace eBook.Forms
''' <summary>
''' Screen xEBD350010: opens with the members its callers set.
''' </summary>
Public Class xEBD350010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
