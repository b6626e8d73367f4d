''' <summary>
''' Screen EC340020: opens with the members its callers set.
''' </summary>
Public Class EC340020
    Inherits Common.eBookGeneralRibbonForm

    Public Property DashBoardId As Integer
    Public Property SessionId As Integer
End Class
