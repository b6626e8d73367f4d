Namespace eBook.Forms
''' <summary>
''' Screen xEBC440013: opens with the members its callers set.
''' </summary>
Public Class xEBC440013
    Inherits Common.eBookGeneralRibbonForm

    Public Property ShowSelectionPanel As Boolean
    Public Property AllowVariableFilters As Boolean
End Class
End Namespace
