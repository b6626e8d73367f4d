Namespace eBook.Forms
''' <summary>
''' Screen xEBD160010: opens with the members its callers set.
''' </summary>
Public Class xEBD160010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
