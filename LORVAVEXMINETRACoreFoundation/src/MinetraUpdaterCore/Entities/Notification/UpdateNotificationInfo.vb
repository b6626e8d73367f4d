' Carries an update notification for one module and license. InMemory is never serialized, and
' ModulePath starts empty rather than Nothing.
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums
Imports System.Xml.Serialization

Namespace MinetraUpdaterCore.Entities.Notification

    Public Class UpdateNotificationInfo
        Public Property License As String
        Public Property ModuleName As String
        Public Property Message As String
        Public Property NotificationStatus As NotificationStatus
        <XmlIgnore>
        Public Property InMemory As Boolean
        Public Property ModulePath As String = String.Empty
    End Class
End Namespace
