Namespace eBook.Forms
''' <summary>
''' Screen xEBC120013: opens with the members its callers set.
''' </summary>
Public Class xEBC120013
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
