Imports System.Windows.Forms
Imports LORVAVEX.EVRERA.BusinessLayer
Imports LORVAVEX.EVRERA.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.ABCP.Forms
Imports Xunit

''' <summary>CLS_ActiveDirectory over the AccountManagement stand-in and slapd (LdapDomain), and the domain chooser xPWP100010.</summary>
Public Class ActiveDirectoryTests
    Implements IClassFixture(Of LdapDomain)

    ''' <summary>
    ''' The fixture shared by the tests of this class through IClassFixture; its Server value is the
    ''' address CheckConnection must reach.
    ''' </summary>
    Private ReadOnly domain As LdapDomain
    ''' <summary>
    ''' The Guid the tests expect for the alopez account, both from a lookup by name and as the key
    ''' of the lookup by Guid.
    ''' </summary>
    Private ReadOnly anaGuid As New Guid("11223344-5566-7788-99aa-bbccddeeff00")

    Public Sub New(fixture As LdapDomain)
        domain = fixture
    End Sub

#Region " CLS_ActiveDirectory "

    <Fact>
    Public Sub ValidateCredentials_RightAndWrongPassword()
        ' The same domain and user give True for the right password and False for a wrong one, not
        ' an exception.
        Assert.True(CLS_ActiveDirectory.ValidateCredentials("corp.example", "alopez", "ana123"))
        Assert.False(CLS_ActiveDirectory.ValidateCredentials("corp.example", "alopez", "mala"))
    End Sub

    <Fact>
    Public Sub GetUserInfo_ByNameAndByGuid()
        ' Binds as jperez to look up a different account, alopez, so the credentials need not
        ' belong to the user being looked up.
        Dim ana As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo("corp.example", "jperez", "juan123", "alopez")
        Assert.Equal(anaGuid, ana.Guid)
        Assert.Equal({"Ana Lopez", "Ana", "Lopez", "Ana Lopez", "Contabilidad", "alopez@corp.example"}, {ana.Name, ana.GivenName, ana.Surname, ana.DisplayName, ana.Description, ana.UserPrincipalName})
        Assert.True(ana.Enabled)
        Assert.Equal(New DateTime(2024, 1, 15, 10, 30, 0), ana.WhenCreated)
        Assert.Equal(New DateTime(2024, 3, 4, 8, 0, 0), ana.LastLogon)
        ' The overloads that take only a Guid or only a name get no domain or credentials, yet
        ' must find the same directory entries.
        Dim same As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo(anaGuid)
        Assert.Equal("alopez", same.SamAccountName)
        Dim juan As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo("jperez")
        Assert.False(juan.Enabled)
        ' For jperez the test expects DateTime's default value (year 1, midnight) in LastLogon and
        ' WhenChanged rather than an error.
        Assert.Equal(New DateTime, juan.LastLogon)
        Assert.Equal(New DateTime, juan.WhenChanged)
        ' An unknown account name gives Nothing instead of throwing.
        Assert.Null(CLS_ActiveDirectory.GetUserInfo("corp.example", "alopez", "ana123", "nadie"))
    End Sub

    <Fact>
    Public Sub GetAllUsers_WithAndWithoutCredentials()
        ' Names are sorted before comparing, so the order in which the directory returns users
        ' does not matter.
        Assert.Equal({"alopez", "jperez"}, CLS_ActiveDirectory.GetAllUsers("corp.example", "alopez", "ana123").Select(Function(u) u.SamAccountName).OrderBy(Function(n) n))
        ' An empty user and password still list both accounts, as does the overload with no
        ' arguments on the next line.
        Assert.Equal({"alopez", "jperez"}, CLS_ActiveDirectory.GetAllUsers("corp.example", "", "").Select(Function(u) u.SamAccountName).OrderBy(Function(n) n))
        Assert.Equal(2, CLS_ActiveDirectory.GetAllUsers().Count)
    End Sub

    <Fact>
    Public Sub CheckConnection_OkAgainstTheServerAndTheErrorForAClosedPort()
        Assert.Equal("OK", CLS_ActiveDirectory.CheckConnection(domain.Server, "", ""))
        ' A port from LdapDomain.FreePort stands for a server that does not answer. Only the OK
        ' text is pinned, so any other non-empty text counts as the error.
        Dim closed As String = CLS_ActiveDirectory.CheckConnection("127.0.0.1:" & LdapDomain.FreePort(), "", "")
        Assert.NotEqual("OK", closed)
        Assert.False(String.IsNullOrEmpty(closed))
    End Sub

    <Fact>
    Public Sub CheckDomainAvailability_ForAList_ReportsMonosNotImplementedDomainLookup()
        ' Both domains are reported unavailable, in input order, with the message of a fresh
        ' NotImplementedException, so the expected text follows the runtime's own default message.
        Dim list = CLS_ActiveDirectory.CheckDomainAvailability(New List(Of String) From {"corp.example", "otro.example"})
        Assert.Equal({"corp.example", "otro.example"}, list.Select(Function(d) d.domainName))
        Assert.All(list, Sub(d)
                             Assert.False(d.available)
                             Assert.Equal(New NotImplementedException().Message, d.errorMessage)
                         End Sub)
    End Sub

#End Region

#Region " xPWP100010 "

    ''' <summary>
    ''' Two domains for the chooser: one available with an empty error, and one unavailable with an
    ''' error text.
    ''' </summary>
    Private Shared Function Domains() As List(Of CLS_ADDomainAvailability_Info)
        Return New List(Of CLS_ADDomainAvailability_Info) From {
            New CLS_ADDomainAvailability_Info With {.domainName = "corp.example", .available = True, .errorMessage = ""},
            New CLS_ADDomainAvailability_Info With {.domainName = "otro.example", .available = False, .errorMessage = "Connect Error"}}
    End Function

    <Fact>
    Public Sub Chooser_ShowsEveryDomainSelectedAndAcceptsTheAvailableOnes()
        Using frm As New xPWP100010(Domains())
            ' Shown and pumped once so that the grid is filled before its columns and selection
            ' are read.
            frm.Show()
            Application.DoEvents()
            Dim view = frm.GridViewActiveDirectoryUsers
            Assert.Equal({"domainName", "available", "errorMessage"}, view.Columns.Select(Function(c) c.FieldName))
            ' The three columns follow the info's field names, and errorMessage is hidden.
            Assert.Equal({True, True, False}, view.Columns.Select(Function(c) c.Visible))
            ' Every row starts out selected, the unavailable one too, so accepting at once would
            ' be refused, as the next test shows.
            Assert.Equal({0, 1}, view.GetSelectedRows())
            ' With the unavailable row unselected, Accept closes with OK and keeps only
            ' corp.example.
            view.UnselectRow(1)
            frm.AcceptButton.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Equal({"corp.example"}, frm.listOfSelectedDomains)
        End Using
    End Sub

    <Fact>
    Public Sub Chooser_RefusesAnUnavailableDomainAndAnEmptySelection()
        ' The watcher is disposed after the form, so it sees every message box the clicks raise.
        Using watcher As New DialogWatcher, frm As New xPWP100010(Domains())
            frm.Show()
            Application.DoEvents()
            ' The first click has both rows selected and is refused because of otro.example; the
            ' second, after the selection is cleared, is refused for being empty.
            frm.AcceptButton.PerformClick()
            frm.GridViewActiveDirectoryUsers.ClearSelection()
            frm.AcceptButton.PerformClick()
            Assert.Equal({"El dominio ""otro.example"" no está disponible", $"Seleccione al menos un dominio{vbNewLine}para consultar los usuarios"}, watcher.Messages)
            ' After both refusals the form stays open and listOfSelectedDomains stays Nothing.
            Assert.True(frm.Visible)
            Assert.Null(frm.listOfSelectedDomains)
        End Using
    End Sub

    <Fact>
    Public Sub Chooser_CancelClosesWithCancel()
        Using frm As New xPWP100010(Domains())
            frm.Show()
            Application.DoEvents()
            ' Cancel sets DialogResult.Cancel and hides the form.
            frm.CancelButton.PerformClick()
            Assert.Equal(DialogResult.Cancel, frm.DialogResult)
            Assert.False(frm.Visible)
        End Using
    End Sub

#End Region

End Class
