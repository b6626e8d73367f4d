Namespace Estuder.Forms
''' <summary>
''' Screen xESC100013: opens with the members its callers set.
''' </summary>
Public Class xESC100013
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
