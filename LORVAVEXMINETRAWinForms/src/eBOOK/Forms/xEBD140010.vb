Namespace eBook.Forms
''' <summary>
''' Screen xEBD140010: opens with the members its callers set.
''' </summary>
Public Class xEBD140010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
