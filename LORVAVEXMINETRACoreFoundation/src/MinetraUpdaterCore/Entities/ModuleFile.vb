' Pairs one file name with its version, both written as XML attributes.
Imports System.Xml.Serialization

Namespace MinetraUpdaterCore.Entities
    Public Class ModuleFile
        <XmlAttribute>
        Public Property Name As String
        <XmlAttribute>
        Public Property Version As String
    End Class
End Namespace
