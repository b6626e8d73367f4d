' Names one executable of a module together with its kind, both serialized as XML attributes.
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums
Imports System.Xml.Serialization

Namespace MinetraUpdaterCore.Entities

    Public Class Executable
        <XmlAttribute>
        Public Property Name As String

        <XmlAttribute>
        Public Property ExecutableType As ExecutableType
    End Class
End Namespace
