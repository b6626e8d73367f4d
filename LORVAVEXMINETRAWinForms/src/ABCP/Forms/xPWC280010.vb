Namespace ABCP.Forms
''' <summary>
''' Screen xPWC280010: opens with the members its callers set.
''' </summary>
Public Class xPWC280010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
