Namespace eBook.Forms
''' <summary>
''' Screen xEBR160011: opens with the members its callers set.
''' </summary>
Public Class xEBR160011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
