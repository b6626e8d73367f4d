Namespace eBOOK.EntityObjects.InternalBooks
''' <summary>
''' A dashboard (dbDASHBOARDS): its XML, the file name its prepared copy is saved under and the
''' seconds between automatic reloads (0 or less: none).
''' </summary>
Public Class CLS_DashboardInfo

    Public Property Id As Integer
    Public Property XMLContent As String
    Public Property XMLName As String
    Public Property ReloadInterval As Integer

End Class
End Namespace
