Namespace eBook.Forms
''' <summary>
''' Screen xEBC280012: opens with the members its callers set.
''' </summary>
Public Class xEBC280012
    Inherits Common.eBookGeneralRibbonForm

    Public Property UseTabularView As Boolean
End Class
End Namespace
