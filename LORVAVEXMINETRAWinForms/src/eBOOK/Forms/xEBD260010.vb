Namespace eBook.Forms
''' <summary>
''' Screen xEBD260010: opens with the members its callers set.
''' </summary>
Public Class xEBD260010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
