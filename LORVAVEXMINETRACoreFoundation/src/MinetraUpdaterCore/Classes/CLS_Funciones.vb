' Builds Module descriptions for products installed in a folder. Each product name from the list
' that CheckUpdateProductsFile returns is paired with an executable on disk. The display name and
' version come from that executable's file version resource, not from the product list. GetModules
' scans every product against every .exe in the folder and also fills each module's Files from the
' same checker. GetModule resolves a single product by name and reads its executable directly.
' Both methods create their own checker per call, so neither depends on state left by the other. A
' folder that does not exist makes DirectoryInfo.GetFiles throw.
Option Explicit On
Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums

Namespace MinetraUpdaterCore.Classes
    Public Class CLS_Funciones
        ''' <summary>
        ''' Results follow the order of the product list. A folder with no matching executables
        ''' gives an empty list, not Nothing.
        ''' </summary>
        Public Shared Function GetModules(ByVal installationFolderPath As String) As List(Of [Module])
            Dim modules As New List(Of [Module])
            Dim folder As New DirectoryInfo(installationFolderPath)
            Dim files() As FileInfo = folder.GetFiles("*.exe")
            Dim mod_CHK As New Business.VerifyModules.CheckUpdateProductsFile()
            For Each item As Entities.Response.Product In mod_CHK.GetProducts
                For Each infoFile As FileInfo In files
                    ' The match is an exact, case-sensitive comparison: product "Alpha" matches
                    ' "Alpha.exe" but not "alpha.exe" or "Alpha.EXE".
                    If infoFile.Name.Equals(String.Format("{0}.exe", item.Name)) Then
                        Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(infoFile.FullName)
                        ' Name is taken from the file's description resource, so it can differ
                        ' from the product name that was matched.
                        Dim module1 As New [Module] With {
                            .Name = versionInfo.FileDescription,
                            .FilesPath = installationFolderPath,
                            .Version = versionInfo.FileVersion,
                            .Executables = item.Executables
                        }
                        ' The module must be fully built before this call because GetProduct
                        ' receives it as the lookup argument.
                        module1.Files = mod_CHK.GetProduct(module1).Files
                        modules.Add(module1)
                    End If
                Next
            Next
            Return modules
        End Function
        ''' <summary>
        ''' Looks the product up ignoring case; Nothing when the product list lacks it. Unlike
        ''' GetModules, Files stays as the empty list the constructor creates.
        ''' </summary>
        Public Shared Function GetModule(ByVal installationPath As String, ByVal moduleName As String) As [Module]
            Dim dirModule As New DirectoryInfo(installationPath)
            Dim filesExecModule() As FileInfo = dirModule.GetFiles("*.exe")
            Dim mod_CHK As New Business.VerifyModules.CheckUpdateProductsFile()
            Dim item As Entities.Response.Product = mod_CHK.GetProducts.Find(Function(x) x.Name.Equals(moduleName, StringComparison.OrdinalIgnoreCase))
            If item Is Nothing Then Return Nothing
            ' The path is built from the product list's spelling of the name, not from moduleName,
            ' and the file is read without an existence check.
            Dim moduleInDiskInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(New FileInfo(Path.Combine(installationPath, String.Format("{0}.exe", item.Name))).FullName)
            Return New Entities.Module With {
                    .Name = moduleInDiskInfo.FileDescription,
                    .FilesPath = installationPath,
                    .Version = moduleInDiskInfo.FileVersion,
                    .Executables = item.Executables
                }
        End Function
    End Class
End Namespace
