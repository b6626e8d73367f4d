Namespace eBook.Forms
''' <summary>
''' Screen xEBD650010: opens with the members its callers set.
''' </summary>
Public Class xEBD650010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
