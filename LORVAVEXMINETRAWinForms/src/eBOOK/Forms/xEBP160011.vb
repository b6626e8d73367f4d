Namespace eBook.Forms
''' <summary>
''' Screen xEBP160011: opens with the members its callers set.
''' </summary>
Public Class xEBP160011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
