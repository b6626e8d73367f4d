Namespace ABCP.Forms
''' <summary>
''' Screen xPWC290010: opens with the members its callers set.
''' </summary>
Public Class xPWC290010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
