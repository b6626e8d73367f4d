' Groups one installation: its license, name, folder, and the modules found there.
Namespace MinetraUpdaterCore.Entities
    Public Class Instance
        Public Property License As String
        Public Property NameInstallation As String
        Public Property FolderPathInstallation As String
        Public Property Modules As List(Of [Module])
    End Class
End Namespace
