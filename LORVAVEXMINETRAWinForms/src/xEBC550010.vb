''' <summary>
''' Screen xEBC550010: opens with the members its callers set.
''' </summary>
Public Class xEBC550010
    Inherits Common.eBookGeneralRibbonForm
End Class
