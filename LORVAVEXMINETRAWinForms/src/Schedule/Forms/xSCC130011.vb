Namespace Schedule.Forms
''' <summary>
''' Screen xSCC130011: opens with the members its callers set.
''' </summary>
Public Class xSCC130011
    Inherits Common.eBookGeneralRibbonForm

    Public Property UserId As Integer
    Public Property UserLogin As String
End Class
End Namespace
