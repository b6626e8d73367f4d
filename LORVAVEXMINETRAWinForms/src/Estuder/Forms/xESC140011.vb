Namespace Estuder.Forms
''' <summary>
''' Screen xESC140011: opens with the members its callers set.
''' </summary>
Public Class xESC140011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
