Imports System.IO

Namespace BusinessLayer
''' <summary>
''' Settings file &lt;folder&gt;/&lt;name&gt;.sys with Key=Value lines; a missing file or key leaves
''' the value empty.
''' </summary>
Public Class CLS_Config99

#Region " FIELDS "

    Public CONN_STRING_SIST As String = String.Empty
    Public CONN_STRING_PASS As String = String.Empty
    Public CONN_STRING_BOOK As String = String.Empty
    Public CLAVE_SISTEMA As String = String.Empty

    Private ReadOnly m_FileName As String
    ''' <summary>
    ''' Keys compare case-insensitively, so "server=" and "Server=" fill the same entry. A later
    ''' duplicate key overwrites an earlier one.
    ''' </summary>
    Private ReadOnly m_Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

#End Region

    ''' <summary>
    ''' Only builds the path, so every property returns empty until Read is called. For example,
    ''' Name "app" and Folder "C:\cfg" give "C:\cfg\app.sys".
    ''' </summary>
    Public Sub New(Name As String, Folder As String)
        m_FileName = Path.Combine(Folder, Name & ".sys")
    End Sub

#Region " PROPERTIES "

    Public ReadOnly Property Server As String
        Get
            Return GetValue("Server")
        End Get
    End Property

    Public ReadOnly Property DbSystem As String
        Get
            Return GetValue("DbSystem")
        End Get
    End Property

    Public ReadOnly Property Username As String
        Get
            Return GetValue("Username")
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return GetValue("Password")
        End Get
    End Property

    Public ReadOnly Property LicenseSerial As String
        Get
            Return GetValue("LicenseSerial")
        End Get
    End Property

    Public ReadOnly Property ProjectCode As String
        Get
            Return GetValue("ProjectCode")
        End Get
    End Property

    ''' <summary>
    ''' Addresses of the maker's licence and products web services.
    ''' </summary>
    Public ReadOnly Property LicenseServiceUrl As String
        Get
            Return GetValue("LicenseServiceUrl")
        End Get
    End Property

    Public ReadOnly Property ProductsServiceUrl As String
        Get
            Return GetValue("ProductsServiceUrl")
        End Get
    End Property

    ''' <summary>
    ''' Like the other two connection-string properties, this is rebuilt from the current values on
    ''' every get.
    ''' </summary>
    Public ReadOnly Property SystemConnectionString As String
        Get
            Return BuildConnectionString(DbSystem)
        End Get
    End Property

    Public ReadOnly Property EstuderConnectionString As String
        Get
            Return BuildConnectionString(GetValue("DbEstuder"))
        End Get
    End Property

    Public ReadOnly Property PassConnectionString As String
        Get
            Return BuildConnectionString(GetValue("DbPass"))
        End Get
    End Property

#End Region

#Region " METHODS "

    Public Sub Read()
        ' Clearing first means that if the file is gone on a later call, all values read as empty
        ' rather than stale.
        m_Values.Clear()
        If Not File.Exists(m_FileName) Then Return
        For Each line As String In File.ReadAllLines(m_FileName)
            ' Splits at the first '=', so a value may itself contain '='. For example,
            ' "Password=a=b" gives key Password and value "a=b". Lines with no '=' or starting
            ' with '=' (pos 0) are skipped.
            Dim pos As Integer = line.IndexOf("="c)
            If pos > 0 Then m_Values(line.Substring(0, pos).Trim()) = line.Substring(pos + 1).Trim()
        Next
    End Sub

    Private Function GetValue(Key As String) As String
        Dim value As String = String.Empty
        m_Values.TryGetValue(Key, value)
        ' TryGetValue leaves value as Nothing on a miss, and the If turns that back into an empty
        ' string.
        Return If(value, String.Empty)
    End Function

    ''' <summary>
    ''' An empty Server or database gives an empty result. Without a Username it uses integrated
    ''' security. For example, Server "s1", database "p" and no Username give
    ''' "server=s1;database=p;Integrated Security=SSPI".
    ''' </summary>
    Private Function BuildConnectionString(Database As String) As String
        If Server = String.Empty OrElse Database = String.Empty Then Return String.Empty
        If Username = String.Empty Then
            Return String.Format("server={0};database={1};Integrated Security=SSPI", Server, Database)
        End If
        Return String.Format("server={0};database={1};uid={2};pwd={3}", Server, Database, Username, Password)
    End Function

#End Region

End Class
End Namespace
