' Reads Active Directory through System.DirectoryServices and its AccountManagement and
' ActiveDirectory namespaces to check credentials, test LDAP reachability, look up users, and list
' the domains in the forest. Every public user lookup builds a PrincipalContext, either for the
' current domain or for a named server with optional credentials, and then hands a UserPrincipal
' to the private GetUserInfo mapper, which copies it into a CLS_ADUser_Info. GetAllUsersInfo
' applies that same mapper to every result of a search. The domain functions probe each domain one
' at a time, or collect users from several domains with one task per domain.
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports LORVAVEX.EVRERA.EntityObjects

Imports System.DirectoryServices.ActiveDirectory

Namespace BusinessLayer
Public Class CLS_ActiveDirectory

#Region " SHARED "

#Region " FUNCTIONS "

    ''' <summary>
    ''' Valida que el usuario y contraseña sean validos
    ''' </summary>
    ''' <param name="ServerName">Ubicación del servidor para validar</param>
    ''' <param name="UserName">Nombre de usuario</param>
    ''' <param name="Password">Contraseña</param>
    ''' <returns>Si el usuario es valido o no</returns>
    Public Shared Function ValidateCredentials(ServerName As String, UserName As String, Password As String) As Boolean
        ' The PrincipalContext is created outside the Try, so a failure to reach the server
        ' propagates, while any exception thrown by ValidateCredentials itself is turned into
        ' False.
        Using domainContext As New PrincipalContext(ContextType.Domain, ServerName)
            Try
                Return domainContext.ValidateCredentials(UserName, Password)
            Catch
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Returns "OK" on success or the exception message on failure. An empty UserName binds with
    ''' the current security context instead of explicit credentials.
    ''' </summary>
    Public Shared Function CheckConnection(ServerName As String, UserName As String, Password As String) As String
        If String.IsNullOrEmpty(UserName) Then
            Using directoryEntry As New DirectoryEntry(String.Format("LDAP://{0}", ServerName))
                Return CheckConnection(directoryEntry)
            End Using
        Else
            Using directoryEntry As New DirectoryEntry(String.Format("LDAP://{0}", ServerName), UserName, Password)
                Return CheckConnection(directoryEntry)
            End Using
        End If
    End Function

    Private Shared Function CheckConnection(de As DirectoryEntry) As String
        Try
            ' Building the DirectoryEntry does not contact the server; FindOne performs a real
            ' search, so a bind or network failure surfaces here and is caught below.
            Using ds As New DirectorySearcher(de)
                ds.FindOne()
                Return "OK"
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Obtiene la información del usuario con el cúal se accedió a la cuenta
    ''' </summary>
    ''' <returns>Información del usuario del AD</returns>
    Public Shared Function GetCurrentUser() As CLS_ADUser_Info
        Using domainContext As New PrincipalContext(ContextType.Domain)
            ' UserPrincipal.Current resolves the identity that the calling thread runs under; the
            ' domainContext created above is not passed to it.
            Return GetUserInfo(UserPrincipal.Current)
        End Using
    End Function

    ''' <summary>
    ''' Obtiene la información del usuario
    ''' </summary>
    ''' <param name="ServerName">Ubicación del servidor para validar</param>
    ''' <param name="UserName">Nombre de usuario</param>
    ''' <param name="Password">Contraseña</param>
    ''' <param name="UserToSearch">Nombre del usuario a buscar</param>
    ''' <returns>Información del usuario del AD</returns>
    Public Shared Function GetUserInfo(ServerName As String, UserName As String, Password As String, UserToSearch As String) As CLS_ADUser_Info
        Using domainContext As New PrincipalContext(ContextType.Domain, ServerName, UserName, Password)
            ' FindByIdentity returns Nothing when no account matches, and the private GetUserInfo
            ' maps that to a Nothing result.
            Using up As UserPrincipal = UserPrincipal.FindByIdentity(domainContext, IdentityType.SamAccountName, UserToSearch)
                Return GetUserInfo(up)
            End Using
        End Using
    End Function

    Public Shared Function GetUserInfo(ServerName As String, UserName As String, Password As String, GuidToSearch As Guid) As CLS_ADUser_Info
        Using domainContext As New PrincipalContext(ContextType.Domain, ServerName, UserName, Password)
            ' The Guid is passed as text in its default hyphenated format, which is what the Guid
            ' identity type expects.
            Using up As UserPrincipal = UserPrincipal.FindByIdentity(domainContext, IdentityType.Guid, GuidToSearch.ToString)
                Return GetUserInfo(up)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Obtiene la información del usuario
    ''' </summary>
    ''' <param name="UserToSearch">Nombre del usuario a buscar</param>
    ''' <returns>Información del usuario del AD</returns>
    Public Shared Function GetUserInfo(UserToSearch As String) As CLS_ADUser_Info
        Using domainContext As New PrincipalContext(ContextType.Domain)
            Using up As UserPrincipal = UserPrincipal.FindByIdentity(domainContext, IdentityType.SamAccountName, UserToSearch)
                Return GetUserInfo(up)
            End Using
        End Using
    End Function

    Public Shared Function GetUserInfo(GuidToSearch As Guid) As CLS_ADUser_Info
        Using domainContext As New PrincipalContext(ContextType.Domain)
            Using up As UserPrincipal = UserPrincipal.FindByIdentity(domainContext, IdentityType.Guid, GuidToSearch.ToString)
                Return GetUserInfo(up)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Returns Nothing for a missing principal or for one whose structural class, trimmed and
    ''' upper-cased, is not "USER". Callers such as GetAllUsersInfo can therefore receive Nothing.
    ''' </summary>
    Private Shared Function GetUserInfo(user As UserPrincipal) As CLS_ADUser_Info
        If user Is Nothing OrElse user.StructuralObjectClass Is Nothing OrElse user.StructuralObjectClass.Trim.ToUpper <> "USER" Then
            Return Nothing
        End If

        Dim info As New CLS_ADUser_Info
        With info
            ' Enabled is nullable on UserPrincipal; an unknown value is stored as False.
            .Enabled = If(user.Enabled, False)
            .Guid = user.Guid.Value
            .SamAccountName = user.SamAccountName
            .Name = user.Name
            .GivenName = user.GivenName
            .Surname = user.Surname
            .DisplayName = user.DisplayName
            .Description = user.Description
            ' A user who has never logged on has no LastLogon, which is stored as
            ' DateTime.MinValue.
            .LastLogon = If(user.LastLogon, New Nullable(Of DateTime)(New DateTime)).Value
            .UserPrincipalName = user.UserPrincipalName

            ' whenCreated and whenChanged are not exposed by UserPrincipal, so they are read from
            ' the raw directory entry. A Nothing or DBNull value leaves the corresponding field at
            ' the default set by CLS_ADUser_Info.
            Using dirEntry As DirectoryEntry = TryCast(user.GetUnderlyingObject(), DirectoryEntry)
                Dim Value As Object = Nothing
                Value = dirEntry.Properties("WhenCreated").Value
                If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then
                    .WhenCreated = CDate(Value)
                End If

                Value = dirEntry.Properties("WhenChanged").Value
                If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then
                    .WhenChanged = CDate(Value)
                End If
            End Using
        End With

        Return info
    End Function
    Private Shared Function GetAllUsersInfo(Context As PrincipalContext) As List(Of CLS_ADUser_Info)
        ' A UserPrincipal with no properties set acts as a query-by-example filter that matches
        ' every user in the context.
        Using searcher As New PrincipalSearcher(New UserPrincipal(Context))
            Dim list As New List(Of CLS_ADUser_Info)
            Using results = searcher.FindAll()
                For Each result As UserPrincipal In results
                    ' GetUserInfo may return Nothing, and that Nothing is added to the list, so
                    ' callers should expect null entries.
                    list.Add(GetUserInfo(result))
                    result.Dispose()
                Next
            End Using
            Return list
        End Using
    End Function


    Public Shared Function GetAllUsers(ServerName As String, UserName As String, Password As String) As List(Of CLS_ADUser_Info)
        ' An empty UserName falls back to a context without explicit credentials, matching the
        ' rule in CheckConnection.
        If String.IsNullOrEmpty(UserName) Then
            Using context As New PrincipalContext(ContextType.Domain, ServerName)
                Return GetAllUsersInfo(context)
            End Using
        Else
            Using context As New PrincipalContext(ContextType.Domain, ServerName, UserName, Password)
                Return GetAllUsersInfo(context)
            End Using
        End If
    End Function

    Public Shared Function GetAllUsers() As List(Of CLS_ADUser_Info)
        Using context As New PrincipalContext(ContextType.Domain)
            Return GetAllUsersInfo(context)
        End Using
    End Function


    ''' <summary>
    ''' Never throws for an unreachable domain. Domain.GetDomain checks that the domain can be
    ''' located, and FindOne checks that a principal search works; either failure is reported
    ''' through available = False and the exception message.
    ''' </summary>
    Public Shared Function CheckDomainAvailability(domainName As String) As CLS_ADDomainAvailability_Info
        Dim domainAvailability As New CLS_ADDomainAvailability_Info

        Dim context As DirectoryContext = Nothing
        Dim domain As Domain = Nothing
        Dim domCtx As PrincipalContext = Nothing

        Dim usrprin As UserPrincipal = Nothing
        Dim srch As PrincipalSearcher = Nothing

        Try
            ' establece a que dominio se va a conectar 
            context = New DirectoryContext(DirectoryContextType.Domain, domainName)

            ' obtiene el dominio donde se alcjara 
            domain = Domain.GetDomain(context)

            ' crea el contexto de los objetos principales  

            domCtx = New PrincipalContext(ContextType.Domain, domainName)

            ' instanciar un usuario principal que se usara para hacer la busqueda  
            usrprin = New UserPrincipal(domCtx)

            ' instanciar searcher  
            srch = New PrincipalSearcher(usrprin)

            ' busca el primer usuario  
            srch.FindOne()
            domainAvailability.domainName = domainName
            domainAvailability.available = True
            domainAvailability.errorMessage = ""

        Catch e As Exception
            domainAvailability.domainName = domainName
            domainAvailability.available = False
            domainAvailability.errorMessage = e.Message
        Finally
            ' Null-conditional disposal is needed because an exception can leave the later objects
            ' unassigned; they are disposed in the reverse order of their creation.
            srch?.Dispose()
            usrprin?.Dispose()
            domCtx?.Dispose()
            domain?.Dispose()
        End Try

        Return domainAvailability
    End Function

    Public Shared Function GetAllDomains() As List(Of String)
        ' The forest is the one of the current security context, and the domain names come back in
        ' the order the DomainCollection enumerates them.
        Dim forest As Forest = forest.GetCurrentForest()
        Dim domains As DomainCollection = forest.Domains
        Dim listDomains As New List(Of String)

        For Each d As Domain In domains
            listDomains.Add(d?.Name)
        Next
        Return listDomains
    End Function

    ''' <summary>
    ''' Checks run one after another, so the total time is the sum of each domain's timeout, and the
    ''' output order matches the input order.
    ''' </summary>
    Public Shared Function CheckDomainAvailability(listDomains As List(Of String)) As List(Of CLS_ADDomainAvailability_Info)
        ' dominios en forest 
        Dim availabilityList As New List(Of CLS_ADDomainAvailability_Info)

        For Each item As String In listDomains
            availabilityList.Add(CheckDomainAvailability(item))
        Next

        Return availabilityList
    End Function

    Public Shared Function GetUsersFromDomains() As List(Of CLS_ADUser_Info)
        Return GetUsersFromDomains(GetAllDomains())
    End Function
    ''' <summary>
    ''' Each domain runs on its own pool task. If any task faults, Task.WaitAll throws an
    ''' AggregateException, so one failing domain fails the whole call instead of being skipped.
    ''' </summary>
    Public Shared Function GetUsersFromDomains(domains As List(Of String)) As List(Of CLS_ADUser_Info)
        ' Lista de tareas / usuarios 
        Dim listTasks As New List(Of Task(Of List(Of CLS_ADUser_Info)))
        Dim infoResponse As List(Of CLS_ADUser_Info)

        For Each item As String In domains
            ' Create a new task running the lambda expression on a thread from the task pool. 
            listTasks.Add(Task.Run(Function() GetDomainUsers(item)))
        Next

        ' Esperar hasta que se completen las tareas 
        Task.WaitAll(listTasks.ToArray)

        infoResponse = New List(Of CLS_ADUser_Info)
        ' obtener el resultado solo de las tareas completadas 
        For Each task As Task(Of List(Of CLS_ADUser_Info)) In listTasks
            ' A task result is Nothing only if GetDomainUsers returns Nothing. The list can still
            ' contain Nothing entries for principals that GetUserInfo rejected.
            If task.Result IsNot Nothing Then
                infoResponse.AddRange(task.Result)
            End If
        Next

        Return infoResponse
    End Function

    Private Shared Function GetDomainUsers(domainName As String) As List(Of CLS_ADUser_Info)
        ' The context is disposed once the list has been built; the returned CLS_ADUser_Info
        ' objects are plain copies and remain valid afterwards.
        Using domCtx As New PrincipalContext(ContextType.Domain, domainName)
            Return GetAllUsersInfo(domCtx)
        End Using
    End Function
#End Region

#End Region

End Class
End Namespace
