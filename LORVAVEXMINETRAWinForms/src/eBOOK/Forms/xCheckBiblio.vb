Namespace eBook.Forms
''' <summary>
''' Screen xCheckBiblio: opens with the members its callers set.
''' </summary>
Public Class xCheckBiblio
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
