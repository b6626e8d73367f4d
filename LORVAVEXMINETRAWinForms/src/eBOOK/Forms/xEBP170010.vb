Namespace eBook.Forms
''' <summary>
''' Screen xEBP170010: opens with the members its callers set.
''' </summary>
Public Class xEBP170010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
