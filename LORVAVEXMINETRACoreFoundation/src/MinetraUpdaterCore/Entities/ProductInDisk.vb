Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums
Imports System.Xml.Serialization

Namespace MinetraUpdaterCore.Entities
    ''' <summary>
    ''' Disk-side product record: current and old version and files, download and extraction flags,
    ''' and the license it belongs to.
    ''' </summary>
    Public Class ProductInDisk
        <XmlAttribute>
        Public Property Name As String
        <XmlAttribute>
        Public Property Version As String

        <XmlAttribute>
        Public Property OldVersion As String

        <XmlAttribute>
        Public Property HasUpdate As Boolean

        <XmlAttribute>
        Public Property ExecuteCHK As Boolean

        ''' <summary>
        ''' Verifica que el producto se cargó en disco.
        ''' </summary>
        <XmlAttribute>
        Public Property IsDownload As Boolean

        ''' <summary>
        ''' Verifica que el producto que está en disco ha sido extraído.
        ''' </summary>
        <XmlAttribute>
        Public Property IsExtracted As Boolean

        ''' <summary>
        ''' Licencia Minetra. Se utiliza para identificar el proyecto al que se le actualizará el producto.
        ''' </summary>
        Public Property License As String
        ''' <summary>
        ''' License, DownloadURL, FilesPath and the lists serialize as child elements, not
        ''' attributes.
        ''' </summary>
        Public Property DownloadURL As String
        Public Property FilesPath As String

        ''' <summary>
        ''' Unlike Module, these lists have no initializer and stay Nothing until set or
        ''' deserialized.
        ''' </summary>
        Public Property Executables As List(Of Executable)

        Public Property Files As List(Of ModuleFile)

        Public Property OldFiles As List(Of ModuleFile)
    End Class
End Namespace
