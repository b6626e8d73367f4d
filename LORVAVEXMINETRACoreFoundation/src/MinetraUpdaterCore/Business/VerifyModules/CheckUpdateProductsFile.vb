' Downloads the published product catalogue XML from a fixed URL into a WebService folder under
' the download root, then reads Product lists from that local copy. Each public method downloads
' again first. A failed download is only logged, and whatever local copy already exists is read
' instead. GetProducts keeps one entry per name and retries reading, GetLastVersion picks an entry
' by version order for one name, and GetProduct matches a name and an exact version.
Imports System.IO
Imports System.Net
Imports System.Xml.Serialization
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes.Logs
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities.Response

Namespace MinetraUpdaterCore.Business.VerifyModules
Public Class CheckUpdateProductsFile : Inherits CheckProductsBase

    ReadOnly UrlFile As String = "https://updates.example/Downloads/Updater/Modulos.xml"
    ReadOnly FileFullName As String

    Sub New()
        ' The folder is created at construction, so the download always has a directory to write
        ' into.
        Dim dir = Path.Combine(GlobalProperties.RootDownloadPath, "WebService")
        If Not Directory.Exists(dir) Then
            Directory.CreateDirectory(dir)
        End If
        FileFullName = Path.Combine(dir, "Modulos.xml")
    End Sub

    ''' <summary>
    ''' Metodo que retorna los modulos publico, aun no se ocupa en Minetra, se usa para actualizar cuando se ejecuta el Updater
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetProducts() As List(Of Product)
        Try
            Using client = New WebClient()
                Try
                    ' DownloadData returns all bytes before WriteAllBytes runs, so a failed
                    ' download leaves the previous local file untouched.
                    File.WriteAllBytes(FileFullName, client.DownloadData(UrlFile))
                Catch ex As Exception
                    FileLog.Save($"Download Productos: {ex.Message} | {UrlFile} | {FileFullName}")
                End Try
            End Using

            ' Any read or parse error waits one second and tries again, up to ten attempts, about
            ' ten seconds in all, before a generic exception is thrown.
            For i = 1 To 10
                Try
                    Using reader As New StreamReader(FileFullName)
                        Dim serialize As New XmlSerializer(GetType(List(Of Product)))
                        Dim modules As List(Of Product) = CType(serialize.Deserialize(reader), List(Of Product))
                        Dim grupmodules As New List(Of Product)
                        ' Groups come out in first-appearance order, and First keeps the first
                        ' listed entry for each name, not the highest version. For example, A 1.0,
                        ' B 2.0, A 1.1 yields A 1.0 and B 2.0.
                        For Each item As IGrouping(Of String, Product) In modules.GroupBy(Function(x) x.Name)
                            grupmodules.Add(item.First())
                        Next
                        Return grupmodules
                    End Using
                Catch ex As Exception
                    System.Threading.Thread.Sleep(1000)
                End Try
            Next
            Throw New Exception("Se supero la cantidad de intentos")
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function GetLastVersion(productName As String) As Product

        Using client = New WebClient()
            Try
                File.WriteAllBytes(FileFullName, client.DownloadData(UrlFile))
            Catch ex As Exception
                FileLog.Save($"Download Productos: {ex.Message} | {UrlFile} | {FileFullName}")
            End Try
        End Using

        Dim modules As New List(Of Product)
        ' Unlike GetProducts, there is no retry here, so a missing or unreadable local file throws
        ' straight to the caller.
        Using reader = New StreamReader(FileFullName)
            Dim serialize = New XmlSerializer(GetType(List(Of Product)))
            modules = CType(serialize.Deserialize(reader), List(Of Product))
        End Using

        ' Names compare case-insensitively through ToUpper, and matches are sorted ascending by
        ' Version.
        Dim moduleFiltered = modules.Where(Function(x) x.Name.ToUpper.Equals(productName.ToUpper())) _
            .OrderBy(Function(x) x.Version).ToList()
        Dim module1 As Product
        ' With several matches, the one just below the highest is returned. For example, versions
        ' 1, 2 and 3 give index 1, which is version 2. With no match the index is -1, and the list
        ' indexer throws ArgumentOutOfRangeException.
        If moduleFiltered.Count > 1 Then
            module1 = moduleFiltered(moduleFiltered.Count - 2)
        Else
            module1 = moduleFiltered(moduleFiltered.Count - 1)
        End If
        Return module1
    End Function

    Public Function GetProduct([module] As [Module]) As Product

        Using client = New WebClient()
            Try
                File.WriteAllBytes(FileFullName, client.DownloadData(UrlFile))
            Catch ex As Exception
                FileLog.Save($"Download Productos: {ex.Message} | {UrlFile} | {FileFullName}")
            End Try
        End Using

        Dim modules As New List(Of Product)
        Using reader = New StreamReader(FileFullName)
            Dim serialize = New XmlSerializer(GetType(List(Of Product)))
            modules = CType(serialize.Deserialize(reader), List(Of Product))
        End Using

        ' Find returns Nothing when no entry matches both the name, ignoring case, and the
        ' version.
        Return modules.Find(Function(x) x.Name.ToUpper.Equals([module].Name.ToUpper()) AndAlso x.Version.Equals([module].Version))
    End Function
End Class
End Namespace
