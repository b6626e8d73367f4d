Namespace Estuder.Forms
''' <summary>
''' Screen xESC120011: opens with the members its callers set.
''' </summary>
Public Class xESC120011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
