Namespace Schedule.Forms
''' <summary>
''' Screen xSCC120010: opens with the members its callers set.
''' </summary>
Public Class xSCC120010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
