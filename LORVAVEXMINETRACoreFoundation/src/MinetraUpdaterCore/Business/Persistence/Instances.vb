' Saves and loads a list of Instance entities as XML in a folder chosen by the constructor. That
' folder is CommonApplicationData\Minetra\Updater when the current user has Write rights on
' CommonApplicationData, otherwise an Updater folder under the current directory. Both Save
' overloads and Deserialize depend on the paths the constructor builds. Save writes either the
' default InstallationsDefault.xml or a named file in the same folder. Deserialize reads only the
' default file and returns an empty list when it is absent.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Permissions
Imports System.Xml.Serialization

Namespace MinetraUpdaterCore.Business.Persistence
Public Class Instances
    ''' <summary>
    ''' Only the default file is read back; files written through the fileName overload of Save are
    ''' not loaded by Deserialize.
    ''' </summary>
    Dim InstallationFileName As String = "InstallationsDefault.xml"
    Dim InstallationFilePath As String
    Dim InstallationFileFullNamePath As String

    Sub New()
        Dim rootPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
        If AccesoEscritura(rootPath) Then
            InstallationFilePath = Path.Combine(rootPath, "Minetra", "Updater")
        Else
            ' The fallback depends on the process's current directory, so the same program can use
            ' different folders depending on how it was launched.
            rootPath = Directory.GetCurrentDirectory()
            InstallationFilePath = Path.Combine(rootPath, "Updater")
        End If

        If Not Directory.Exists(InstallationFilePath) Then
            ' CreateDirectory also creates the missing intermediate Minetra folder.
            Directory.CreateDirectory(InstallationFilePath)
        End If
        InstallationFileFullNamePath = Path.Combine(InstallationFilePath, InstallationFileName)
    End Sub

    Public Sub Save(installations As List(Of Entities.Instance), fileName As String)
        Try
            ' StreamWriter replaces any existing file. If fileName is an absolute path,
            ' Path.Combine returns it unchanged, and the file is written there instead.
            Using writer = New StreamWriter(Path.Combine(InstallationFilePath, fileName))
                Dim serialize = New XmlSerializer(GetType(List(Of Entities.Instance)))
                serialize.Serialize(writer, installations)
            End Using
        Catch ex As Exception
            ' Throw rethrows the original exception with its stack, so callers see IO and
            ' serialization errors unchanged.
            Throw
        End Try
    End Sub

    Public Sub Save(installations As List(Of Entities.Instance))
        Try
            Using writer = New StreamWriter(InstallationFileFullNamePath)
                Dim serialize = New XmlSerializer(GetType(List(Of Entities.Instance)))
                serialize.Serialize(writer, installations)
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Function Deserialize() As List(Of Entities.Instance)
        Try
            If Not File.Exists(InstallationFileFullNamePath) Then
                Return New List(Of Entities.Instance)
            End If
            Using reader = New StreamReader(InstallationFileFullNamePath)
                Dim deserializer = New XmlSerializer(GetType(List(Of Entities.Instance)))
                ' If the file holds XML of another shape, XmlSerializer throws
                ' InvalidOperationException, which is rethrown to the caller.
                Return deserializer.Deserialize(reader)
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns False for a missing directory, for any error while reading the ACL, and when no rule
    ''' with full Write names the user or one of its groups.
    ''' </summary>
    Public Shared Function AccesoEscritura(directorioPath As String) As Boolean
        If Directory.Exists(directorioPath) Then
            Try
                Dim directoryInfo As DirectoryInfo = New DirectoryInfo(directorioPath)
                Dim user As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
                ' Explicit and inherited rules are both included. They are translated to
                ' SecurityIdentifier so they compare directly with user.User and the SIDs in
                ' user.Groups.
                Dim rules As AuthorizationRuleCollection = directoryInfo.GetAccessControl().GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))
                For Each rule As FileSystemAccessRule In rules
                    ' Every bit of Write must be present, so a rule granting only WriteData does
                    ' not count. The first matching rule of the current user or one of its groups
                    ' decides: True if it allows, False if it denies.
                    If (rule.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write AndAlso (user.User.Equals(rule.IdentityReference) OrElse user.Groups.Contains(rule.IdentityReference)) Then
                        Return rule.AccessControlType = AccessControlType.Allow
                    End If
                Next
                Return False
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

End Class
End Namespace
