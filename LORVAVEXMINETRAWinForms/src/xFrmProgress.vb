''' <summary>
''' Screen xFrmProgress: opens with the members its callers set.
''' </summary>
Public Class xFrmProgress
    Inherits Common.eBookGeneralRibbonForm
End Class
