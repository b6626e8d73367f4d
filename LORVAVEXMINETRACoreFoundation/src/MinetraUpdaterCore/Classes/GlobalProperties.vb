' Holds process-wide shared settings. FileLog needs LogsPathRoot to be set before any log file can
' be written.
Namespace MinetraUpdaterCore.Classes
    Public Class GlobalProperties
        Public Shared Licenses As New List(Of String)
        Public Shared ServiceStatus As Enums.ServiceStatus
        Public Shared ServiceModule As Entities.Module
        Public Shared LogsPathRoot As String
        Public Shared RootDownloadPath As String
        Public Shared ServiceName As String
    End Class
End Namespace
