' Stand-in for System.DirectoryServices.AccountManagement (not in Mono) and for a Windows domain,
' written for LORVAVEX from its caller (002 BusinessLayer/CLS_ActiveDirectory), not from the
' vendor's code. A domain is an LDAP server (the tests start Debian's slapd) read through Mono's own
' System.DirectoryServices: DirectoryEntry/DirectorySearcher, and GetUnderlyingObject() is one.
' Setting: the environment variable LORVAVEX_DOMAINS names a file of Key=Value lines (# comments):
'     corp.example=127.0.0.1:38999/dc=corp,dc=example|cn=admin,dc=corp,dc=example|secret
'         a domain (or server) name as callers pass it = host:port/base DN|bind DN|password; the bind
'         DN stands for the current Windows identity (empty: anonymous bind)
'     CurrentDomain=corp.example    the domain of New PrincipalContext(ContextType.Domain)
'     CurrentUser=alopez            the sAMAccountName of UserPrincipal.Current
' A name the file does not hold, or a server that does not answer, is a server that cannot be
' contacted. A user name without "=" given as credentials is looked up by sAMAccountName (with the
' bind DN) and its entry's DN binds. Users are entries of structural class user with the attributes
' of Active Directory: sAMAccountName, cn (Name), givenName, sn, displayName, description,
' userPrincipalName, userAccountControl (bit 2: disabled), lastLogon (FILETIME), objectGUID. Mono's
' DirectoryEntry gives every value as text, so objectGUID holds the Guid as text and whenCreated/
' whenChanged a date as "yyyy-MM-dd HH:mm:ss": schema, slapd.conf and users of corp.example in Domain/.
Imports System.DirectoryServices
Imports Novell.Directory.Ldap

Namespace System.DirectoryServices.AccountManagement

    Public Enum ContextType
        Domain = 1
    End Enum

    Public Enum IdentityType
        SamAccountName = 0
        Guid = 5
    End Enum

    Public Class PrincipalServerDownException
        Inherits Exception
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class PrincipalContext
        Implements IDisposable

        Friend ReadOnly m_Root As String, BindDN As String, BindPassword As String

        Public Sub New(contextType As ContextType)
            Me.New(contextType, Setting("CurrentDomain"))
        End Sub

        Public Sub New(contextType As ContextType, name As String)
            Me.New(contextType, name, Nothing, Nothing)
        End Sub

        Public Sub New(contextType As ContextType, name As String, userName As String, password As String)
            Dim parts As String() = If(Setting(name), "").Split("|"c)
            m_Root = "LDAP://" & parts(0)
            If parts.Length > 1 Then BindDN = parts(1)
            If parts.Length > 2 Then BindPassword = parts(2)
            Try
                If String.IsNullOrEmpty(name) OrElse parts(0) = "" Then Throw New ArgumentException(String.Format("Unknown domain '{0}'", name))
                Dim root As DirectoryEntry = Entry(m_Root), s As DirectorySearcher = Searcher(root, Nothing, SearchScope.Base)
                Try
                    s.FindOne()
                Finally
                    Release(s, root)
                End Try
            Catch ex As Exception
                Throw New PrincipalServerDownException("The server could not be contacted.", ex)
            End Try
            If Not String.IsNullOrEmpty(userName) Then
                BindDN = If(userName.Contains("="), userName, If(FindDN(userName), userName))
                BindPassword = password
            End If
        End Sub

        ''' <summary>The value of a line of the setting's file, Nothing when absent.</summary>
        Friend Shared Function Setting(key As String) As String
            Dim file As String = Environment.GetEnvironmentVariable("LORVAVEX_DOMAINS")
            If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) OrElse key Is Nothing Then Return Nothing
            For Each line In IO.File.ReadAllLines(file)
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 AndAlso Not line.StartsWith("#") AndAlso String.Equals(line.Substring(0, i).Trim(), key.Trim(), StringComparison.OrdinalIgnoreCase) Then Return line.Substring(i + 1).Trim()
            Next
            Return Nothing
        End Function

        Friend Function Entry(path As String, Optional dn As String = Nothing, Optional password As String = Nothing) As DirectoryEntry
            If dn Is Nothing Then dn = BindDN : password = BindPassword
            Return If(String.IsNullOrEmpty(dn), New DirectoryEntry(path), New DirectoryEntry(path, dn, password))
        End Function

        Friend Shared Function Searcher(root As DirectoryEntry, filter As String, Optional scope As SearchScope = SearchScope.Subtree) As DirectorySearcher
            Dim s As New DirectorySearcher(root) With {.SearchScope = scope}
            If filter IsNot Nothing Then s.Filter = filter
            s.PropertiesToLoad.AddRange({"*", "structuralObjectClass"})
            Return s
        End Function

        ''' <summary>Users matching an LDAP filter term (Nothing: every user), read with the context's bind.</summary>
        Friend Function FindUsers(term As String) As List(Of UserPrincipal)
            Dim list As New List(Of UserPrincipal)
            Dim root As DirectoryEntry = Entry(m_Root), s As DirectorySearcher = Searcher(root, "(&(objectClass=user)" & term & ")")
            Try
                For Each r As SearchResult In s.FindAll()
                    list.Add(New UserPrincipal(Me, r))
                Next
            Finally
                Release(s, root)
            End Try
            Return list
        End Function

        ''' <summary>Mono's LDAP client can throw from Disconnect, from its finalizer too (which ends
        ''' the process), and its reader thread can throw when the connection is closed under it: the
        ''' connection of each entry and searcher used here is taken from it, kept from the finalizer
        ''' and left to end with the server's side (an entry keeps the properties it has read).</summary>
        Friend Shared Sub Release(ParamArray items As Object())
            For Each item As Object In items
                Dim field As Reflection.FieldInfo = item.GetType().GetField("_conn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim conn As Object = field.GetValue(item)
                If conn Is Nothing Then Continue For
                GC.SuppressFinalize(conn)
                field.SetValue(item, Nothing)
            Next
        End Sub

        Friend Shared Function Escape(value As String) As String
            Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
        End Function

        ''' <summary>The DN of the user with that sAMAccountName, read with the domain's bind DN.</summary>
        Private Function FindDN(samAccountName As String) As String
            Dim found = FindUsers("(sAMAccountName=" & Escape(samAccountName) & ")")
            Return If(found.Count = 0, Nothing, found(0).DN)
        End Function

        ''' <summary>True when the user (sAMAccountName or DN) binds with that password.</summary>
        Public Function ValidateCredentials(userName As String, password As String) As Boolean
            If String.IsNullOrEmpty(userName) OrElse String.IsNullOrEmpty(password) Then Return False
            Dim dn As String = If(userName.Contains("="), userName, FindDN(userName))
            If dn Is Nothing Then Return False
            Try
                Dim e As DirectoryEntry = Entry(m_Root, dn, password), s As DirectorySearcher = Searcher(e, Nothing, SearchScope.Base)
                Try
                    s.FindOne()
                Finally
                    Release(s, e)
                End Try
                Return True
            Catch ex As LdapException When ex.ResultCode = LdapException.INVALID_CREDENTIALS
                Return False
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class UserPrincipal
        Implements IDisposable

        Private ReadOnly m_Context As PrincipalContext
        Private ReadOnly m_Path As String
        Friend ReadOnly DN As String

        ''' <summary>A query filter: searched with PrincipalSearcher it finds every user of the context.</summary>
        Public Sub New(context As PrincipalContext)
            m_Context = context
        End Sub

        Friend Sub New(context As PrincipalContext, r As SearchResult)
            m_Context = context
            m_Path = r.Path
            DN = m_Path.Substring(m_Path.IndexOf("/"c, 7) + 1)
            Dim text As Func(Of String, String) = Function(n) If(r.Properties.Contains(n), CStr(r.Properties(n)(0)), Nothing)
            SamAccountName = text("samaccountname")
            Name = text("cn")
            GivenName = text("givenname")
            Surname = text("sn")
            DisplayName = text("displayname")
            Description = text("description")
            UserPrincipalName = text("userprincipalname")
            StructuralObjectClass = text("structuralobjectclass")
            If text("useraccountcontrol") IsNot Nothing Then Enabled = (CLng(text("useraccountcontrol")) And 2) = 0
            If text("objectguid") IsNot Nothing Then Guid = New Guid(text("objectguid"))
            If text("lastlogon") IsNot Nothing AndAlso CLng(text("lastlogon")) > 0 Then LastLogon = DateTime.FromFileTimeUtc(CLng(text("lastlogon")))
        End Sub

        Public ReadOnly Property SamAccountName As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property GivenName As String
        Public ReadOnly Property Surname As String
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property UserPrincipalName As String
        Public ReadOnly Property StructuralObjectClass As String
        Public ReadOnly Property Enabled As Boolean?
        Public ReadOnly Property Guid As Guid?
        Public ReadOnly Property LastLogon As DateTime?

        Friend ReadOnly Property Context As PrincipalContext
            Get
                Return m_Context
            End Get
        End Property

        ''' <summary>The user of the setting's CurrentUser in its CurrentDomain.</summary>
        Public Shared ReadOnly Property Current As UserPrincipal
            Get
                Return FindByIdentity(New PrincipalContext(ContextType.Domain), IdentityType.SamAccountName, PrincipalContext.Setting("CurrentUser"))
            End Get
        End Property

        Public Shared Function FindByIdentity(context As PrincipalContext, identityType As IdentityType, identityValue As String) As UserPrincipal
            Dim attribute As String = If(identityType = IdentityType.Guid, "objectGUID", "sAMAccountName")
            Dim found = context.FindUsers("(" & attribute & "=" & PrincipalContext.Escape(If(identityValue, "")) & ")")
            Return found.FirstOrDefault()
        End Function

        ''' <summary>The user's entry, bound as the context binds.</summary>
        Public Function GetUnderlyingObject() As Object
            Dim e As DirectoryEntry = m_Context.Entry(m_Path)
            e.RefreshCache()
            PrincipalContext.Release(e)
            Return e
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PrincipalSearcher
        Implements IDisposable

        Private ReadOnly m_Filter As UserPrincipal

        Public Sub New(queryFilter As UserPrincipal)
            m_Filter = queryFilter
        End Sub

        Public Function FindAll() As PrincipalSearchResult(Of UserPrincipal)
            Return New PrincipalSearchResult(Of UserPrincipal)(m_Filter.Context.FindUsers(Nothing))
        End Function

        Public Function FindOne() As UserPrincipal
            Return m_Filter.Context.FindUsers(Nothing).FirstOrDefault()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The users FindAll found; the caller disposes it.</summary>
    Public Class PrincipalSearchResult(Of T)
        Inherits List(Of T)
        Implements IDisposable

        Public Sub New(found As IEnumerable(Of T))
            MyBase.New(found)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
