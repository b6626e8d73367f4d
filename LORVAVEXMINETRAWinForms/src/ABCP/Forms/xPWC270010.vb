Namespace ABCP.Forms
''' <summary>
''' Screen xPWC270010: opens with the members its callers set.
''' </summary>
Public Class xPWC270010
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
