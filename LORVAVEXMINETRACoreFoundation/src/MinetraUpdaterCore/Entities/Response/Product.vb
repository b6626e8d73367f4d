' Holds one product entry from an XML product list, with scalar values as attributes and the lists
' as child elements. CLS_Funciones matches Name against executable file names.
Imports System.Xml.Serialization
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums

Namespace MinetraUpdaterCore.Entities.Response
    Public Class Product
        <XmlAttribute>
        Public Property Name As String
        <XmlAttribute>
        Public Property Version As String
        <XmlAttribute>
        Public Property ExecuteCHK As Boolean
        <XmlAttribute>
        Public Property UpdateType As UpdateType
        Public Property DownloadURL As String
        Public Property Executables As List(Of Executable)
        Public Property Files As List(Of ModuleFile)
    End Class
End Namespace
