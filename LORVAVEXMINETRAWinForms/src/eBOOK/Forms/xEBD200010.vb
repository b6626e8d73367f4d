Namespace eBook.Forms
''' <summary>
''' Screen xEBD200010: opens with the members its callers set.
''' </summary>
Public Class xEBD200010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
