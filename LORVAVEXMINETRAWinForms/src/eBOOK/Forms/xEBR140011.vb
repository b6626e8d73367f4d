Namespace eBook.Forms
''' <summary>
''' Screen xEBR140011: opens with the members its callers set.
''' </summary>
Public Class xEBR140011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
