' Describes one module and its update state. Scalar values are written as XML attributes, while
' UrlZip, FilesPath and the two lists become child elements.
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities
Imports System.Xml.Serialization
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes.Logs

Namespace MinetraUpdaterCore.Entities
    Public Class [Module]
        ''' <summary>
        ''' Both lists start empty, so callers can add to them or enumerate them without null
        ''' checks.
        ''' </summary>
        Public Sub New()
            Executables = New List(Of Executable)
            Files = New List(Of ModuleFile)
        End Sub

        <XmlAttribute>
        Public Property Name As String

        <XmlAttribute>
        Public Property Version As String

        <XmlAttribute>
        Public Property ProcessStatus As ProcessStatus

        Public Property UrlZip As String

        Public Property FilesPath As String

        Public Property Executables As List(Of Executable)

        Public Property Files As List(Of ModuleFile)

        <XmlAttribute>
        Public Property UpdateType As UpdateType

        ''' <summary>
        ''' Left out of XML, so this value exists only on the in-memory object.
        ''' </summary>
        <XmlIgnore>
        Public Property UpdateNotificationInfo As Notification.UpdateNotificationInfo
    End Class
End Namespace
