''' <summary>
''' Screen xEBW100010: opens with the members its callers set.
''' </summary>
Public Class xEBW100010
    Inherits Common.eBookGeneralRibbonForm
End Class
