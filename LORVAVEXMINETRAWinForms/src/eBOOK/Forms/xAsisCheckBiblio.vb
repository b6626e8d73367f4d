Namespace eBook.Forms
''' <summary>
''' Screen xAsisCheckBiblio: opens with the members its callers set.
''' </summary>
Public Class xAsisCheckBiblio
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
