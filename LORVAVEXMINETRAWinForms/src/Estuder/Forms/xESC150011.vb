Namespace Estuder.Forms
''' <summary>
''' Screen xESC150011: opens with the members its callers set.
''' </summary>
Public Class xESC150011
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
