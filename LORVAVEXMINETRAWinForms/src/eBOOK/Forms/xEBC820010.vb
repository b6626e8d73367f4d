Namespace eBook.Forms
''' <summary>
''' Screen xEBC820010: opens with the members its callers set.
''' </summary>
Public Class xEBC820010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
