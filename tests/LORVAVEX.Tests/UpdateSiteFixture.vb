Imports System.IO
Imports System.Net
Imports System.Xml.Serialization
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities.Response

''' <summary>
''' The update site's stand-in on 127.0.0.1:443 under the name updates.example, serving a catalogue:
''' LORVAVEX 9.0, Tools 1.0, LORVAVEX (the version of LORVAVEX.exe), Tools 3.0, tools 2.0.
''' The installation folder holds LORVAVEX.exe only.
''' </summary>
Public Class UpdateSiteFixture
    Implements IDisposable

    Public ReadOnly Site As New UpdateServer.Server()
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "updsite" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Installation As String = Path.Combine(Root, "install")
    Public ReadOnly ExeVersion As String

    Public Sub New()
        ' The loopback mapping is added only when missing, so repeated runs don't add duplicate
        ' lines; appending needs write permission on /etc/hosts.
        If Not File.ReadAllText("/etc/hosts").Contains(" updates.example") Then
            File.AppendAllText("/etc/hosts", vbLf & "127.0.0.1 updates.example" & vbLf)
        End If
        Directory.CreateDirectory(Installation)
        Dim exe = Path.Combine(Installation, "LORVAVEX.exe")
        ' The exe copied from beside the test assembly gives the installation folder a real file
        ' version, and the third catalogue entry reuses that version.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(UpdateSiteFixture).Assembly.Location), "LORVAVEX.exe"), exe)
        ExeVersion = FileVersionInfo.GetVersionInfo(exe).FileVersion
        ' The order is deliberate: two LORVAVEX entries and three Tools entries that differ in
        ' case let the catalogue tests check which entry wins, how case is handled and how
        ' versions are picked.
        Dim catalogue As New List(Of Product) From {
            Entry("LORVAVEX", "9.0", "LORVAVEX.exe"), Entry("Tools", "1.0", "Tools.exe"),
            Entry("LORVAVEX", ExeVersion, "Old.exe"), Entry("Tools", "3.0", "Tools.exe"), Entry("tools", "2.0", "Tools.exe")}
        Dim data = Path.Combine(Root, "site", "Downloads", "Updater")
        Directory.CreateDirectory(data)
        ' The catalogue is written as an XML-serialized List(Of Product) under Downloads/Updater
        ' of the folder the server serves.
        Using w As New StreamWriter(Path.Combine(data, "Modulos.xml"))
            Call New XmlSerializer(GetType(List(Of Product))).Serialize(w, catalogue)
        End Using
        ' The updater's download and log folders point into the temporary root, so Dispose deletes
        ' them with everything else.
        GlobalProperties.RootDownloadPath = Path.Combine(Root, "downloads")
        GlobalProperties.LogsPathRoot = Path.Combine(Root, "logs")
        Site.Start(Path.Combine(Root, "site"))
        ServicePointManager.ServerCertificateValidationCallback =
            Function(sender, cert, chain, errors) cert IsNot Nothing AndAlso cert.GetCertHashString() = Site.Certificate.GetCertHashString()
    End Sub

    ''' <summary>
    ''' Each entry has one executable and one Book.dll carrying the entry's own version, so a
    ''' module's Files show which entry they came from.
    ''' </summary>
    Private Shared Function Entry(name As String, version As String, exe As String) As Product
        Return New Product With {.Name = name, .Version = version,
            .Executables = New List(Of Executable) From {New Executable With {.Name = exe}},
            .Files = New List(Of ModuleFile) From {New ModuleFile With {.Name = "Book.dll", .Version = version}}}
    End Function

    ''' <summary>
    ''' Undoes the constructor in reverse order. The hosts entry is left in place.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ServicePointManager.ServerCertificateValidationCallback = Nothing
        Site.Stop()
        Directory.Delete(Root, True)
    End Sub
End Class
