Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Business.VerifyModules
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities
Imports Xunit

' Each call downloads Modulos.xml from the update site's stand-in (see UpdateSiteFixture).
Public Class UpdaterCatalogueTests
    Implements IClassFixture(Of UpdateSiteFixture)

    Private ReadOnly site As UpdateSiteFixture

    Public Sub New(fixture As UpdateSiteFixture)
        site = fixture
    End Sub

    ''' <summary>
    ''' Joins the projected strings with commas, so a whole list compares as one string and a wrong
    ''' order or an extra item shows in the failure message.
    ''' </summary>
    Private Shared Function Names(Of T)(items As IEnumerable(Of T), f As Func(Of T, String)) As String
        Return String.Join(",", items.Select(f))
    End Function

    <Fact>
    Public Sub GetProducts_KeepsTheFirstEntryOfEachName_CaseSensitive()
        Dim products = New CheckUpdateProductsFile().GetProducts()
        ' Of the five entries, LORVAVEX ExeVersion and Tools 3.0 are dropped as repeats of an
        ' earlier name. Lower-case tools survives, so the repeat check compares names
        ' case-sensitively.
        Assert.Equal("LORVAVEX 9.0,Tools 1.0,tools 2.0", Names(products, Function(p) p.Name & " " & p.Version))
    End Sub

    <Fact>
    Public Sub GetProducts_ReadsTheCopyOfTheLastDownloadWhileTheSiteIsDown()
        Dim check As New CheckUpdateProductsFile()
        ' The first call, made while the site is up, leaves a copy of the download. The second
        ' call, made with the server stopped, must return the same list from that copy.
        Dim before = Names(check.GetProducts(), Function(p) p.Name & " " & p.Version)
        site.Site.Stop()
        Try
            Assert.Equal(before, Names(check.GetProducts(), Function(p) p.Name & " " & p.Version))
        Finally
            ' The server restarts on the same folder inside Finally, so later tests sharing this
            ' fixture still find the site.
            site.Site.Start(site.Site.DataFolder)
        End Try
    End Sub

    <Fact>
    Public Sub GetProduct_MatchesNameIgnoringCaseAndExactVersion_ElseNothing()
        Dim check As New CheckUpdateProductsFile()
        Dim found = check.GetProduct(New [Module] With {.Name = "lorvavex", .Version = site.ExeVersion})
        Assert.Equal("Old.exe", found.Executables(0).Name)
        ' The version must match exactly: '9' does not find the entry '9.0'.
        Assert.Null(check.GetProduct(New [Module] With {.Name = "LORVAVEX", .Version = "9"}))
        Assert.Null(check.GetProduct(New [Module] With {.Name = "Nope", .Version = "1.0"}))
    End Sub

    <Fact>
    Public Sub GetLastVersion_GivesTheSecondHighestVersionOfTheName_IgnoringCase()
        Dim check As New CheckUpdateProductsFile()
        ' Across case, the Tools candidates are 1.0, 3.0 and 2.0, and the expected result is 2.0
        ' rather than the top version.
        Assert.Equal("2.0", check.GetLastVersion("TOOLS").Version)
        Assert.Equal(site.ExeVersion, check.GetLastVersion("lorvavex").Version)
    End Sub

    <Fact>
    Public Sub GetModules_BuildsAModuleOnlyForTheProductWhoseExeIsPresent()
        ' Executables come from the first LORVAVEX entry, Files from the one of the exe's version.
        Dim m = Assert.Single(CLS_Funciones.GetModules(site.Installation))
        Assert.Equal("LORVAVEX", m.Name)
        Assert.Equal(site.ExeVersion, m.Version)
        ' FilesPath is the folder that was scanned.
        Assert.Equal(site.Installation, m.FilesPath)
        Assert.Equal("LORVAVEX.exe", Assert.Single(m.Executables).Name)
        Assert.Equal(site.ExeVersion, Assert.Single(m.Files).Version)
    End Sub

    <Fact>
    Public Sub GetModule_FindsTheProductIgnoringCase_ElseNothing()
        Dim m = CLS_Funciones.GetModule(site.Installation, "lorvavex")
        ' The name comes back in the catalogue's casing, even though it was asked for in lower
        ' case.
        Assert.Equal("LORVAVEX " & site.ExeVersion, m.Name & " " & m.Version)
        Assert.Equal("LORVAVEX.exe", Assert.Single(m.Executables).Name)
        ' Unlike GetModules, GetModule fills in the executables but leaves Files empty.
        Assert.Empty(m.Files)
        Assert.Null(CLS_Funciones.GetModule(site.Installation, "Nope"))
    End Sub

End Class
