Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.BackgroundTask
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer
Imports MinetraServices
Imports Xunit

''' <summary>
''' The licence check behind the licence stand-in (which refuses everything: deactivated, and
''' ended the day before), with the products
''' stand-in recording registrations; both on free ports that Lorvavex.sys names.
''' </summary>
Public Class LicenseTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets fresh services, a fresh database and
    ''' its own checker.
    ''' </summary>
    Private ReadOnly Licencias As New LicenseServiceStandIn()
    Private ReadOnly Productos As New ProductsServiceStandIn()
    Private ReadOnly Verification As New CLS_LicenseVerification()

    Public Sub New()
        Dim folder As String = UseNewDatabase()
        Licencias.Start()
        Productos.Start()
        ' Appended after the lines UseNewDatabase wrote, which include ProjectCode=P1; the
        ' satellite test expects "7", so the later ProjectCode wins.
        File.AppendAllLines(Path.Combine(folder, "Lorvavex.sys"), {"ProjectCode=7", "LicenseServiceUrl=" & Licencias.Url, "ProductsServiceUrl=" & Productos.Url})
        [GLOBAL].CONFIG.Read()
        ' [GLOBAL] is shared by every test in the process, so this value is reset for each one.
        [GLOBAL].SateliteProductName = String.Empty
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Also runs after a test has already stopped Licencias itself.
        Licencias.Stop()
        Productos.Stop()
    End Sub

    ''' <summary>
    ''' Verify, then wait for the check's thread to end.
    ''' </summary>
    Private Sub RunCheck()
        Verification.Verify()
        ' Verify runs the check on a thread kept in the private field AsyncThread; reading it by
        ' reflection and joining lets the asserts see the finished check, and renaming that field
        ' breaks every test here.
        CType(GetType(CLS_LicenseVerification).GetField("AsyncThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Verification), Thread).Join()
    End Sub

    Private Sub SaveLocalLicense(LastVerification As Date)
        ' Only the last-verification time varies between tests; the licence is always enabled and
        ' expires a year ahead.
        Call New CLS_LocalLicense().Save(New CLS_LocalLicenseInfo With {.Enabled = True, .LastVerification = LastVerification, .ExpirationDate = Now.AddYears(1)})
    End Sub

#Region "Licencia local"
    <Fact>
    Public Sub CheckedToday_CallsNoService()
        SaveLocalLicense(Now)
        RunCheck()
        ' A check made today is expected to contact no service at all.
        Assert.Empty(Licencias.Calls)
    End Sub

    <Fact>
    Public Sub CheckedThreeDaysAgo_IsStoredDisabled_WithTheServicesExpiration()
        SaveLocalLicense(Now.AddDays(-3))
        RunCheck()
        ' After three days the service is expected to be asked in this order; since it refuses,
        ' the local licence is stored disabled, checked today, with the service's expiration of
        ' yesterday.
        Assert.Equal({"IsServiceActive", "VerifyLicenseExpiration", "GetLicense"}, Licencias.Calls)
        Dim Stored As CLS_LocalLicenseInfo = New CLS_LocalLicense().GetEntityObject()
        Assert.False(Stored.Enabled)
        Assert.Equal(Today, Stored.LastVerification.Date)
        Assert.Equal(Today.AddDays(-1), Stored.ExpirationDate)
    End Sub

    <Fact>
    Public Sub Checked31DaysAgo_ServiceUnreachable_WarnsOfTheDaysOnTheThreadThatBuiltTheCallback()
        SaveLocalLicense(Now.AddDays(-31))
        ' Service down and 31 days since the last check: a warning naming the days is expected,
        ' and LastVerification must stay where it was.
        Licencias.Stop()
        Dim Previous As SynchronizationContext = SynchronizationContext.Current
        Dim Response As CLS_BackgroundResponseInfo = Nothing, HandlerThread As Thread = Nothing
        Try
            ' The callback built next captures this context, so its handler must run on this
            ' thread; DoEvents pumps messages until a response arrives or 10 s pass.
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
            Verification.Callback = New CLS_BackgroundCallBack()
            AddHandler Verification.Callback.GralCallBack, Sub(s, r)
                                                               Response = r.Response
                                                               HandlerThread = Thread.CurrentThread
                                                           End Sub
            RunCheck()
            Dim Limit As Date = Now.AddSeconds(10)
            Do While Response Is Nothing AndAlso Now < Limit
                Application.DoEvents()
            Loop
        Finally
            ' Restored even on failure so later tests on this thread are unaffected.
            SynchronizationContext.SetSynchronizationContext(Previous)
        End Try
        Assert.Equal("SHOW_MESSAGE", Response.StepCustom)
        Assert.StartsWith("Han pasado 31 días sin poder verificar", Response.MssgDet)
        Assert.Same(Thread.CurrentThread, HandlerThread)
        Assert.Equal(Now.AddDays(-31).Date, New CLS_LocalLicense().GetEntityObject().LastVerification.Date)
    End Sub

    <Fact>
    Public Sub Save_Nothing_SavesNothing()
        ' Save returns 0 for Nothing and leaves no local licence behind.
        Assert.Equal(0, New CLS_LocalLicense().Save(Nothing))
        Assert.Null(New CLS_LocalLicense().GetEntityObject())
    End Sub
#End Region

#Region "Productos satélite"
    <Fact>
    Public Sub SatelliteWithItsExecutableHere_IsRegistered_OneWithoutIt_IsSkipped()
        Dim cs As String = [GLOBAL].CONFIG.SystemConnectionString
        For Each Name As String In {"SAT1", "SAT2"}
            ' SAT1 is tied to a block in dbCONF_BLOQ, SAT2 only to a menu entry; only SAT1 gets an
            ' executable below.
            CLS_BookTableDAL.InsertRow(cs, "ProductosSatelite", New Dictionary(Of String, Object) From {{"Name", Name}, {"ExeFile", Name & ".exe"}})
        Next
        SqlHelper.ExecuteNonQuery("INSERT INTO dbCONF_BLOQ (DES_BLOQ, MODULENAME, FECHA_CREACION) VALUES ('Ventas', 'SAT1', '2026-01-31'); INSERT INTO dbMENU (CODIGO, PROGRAMCODE) VALUES ('S2A', 'SAT2')", cs)
        Dim Here As String = Environment.CurrentDirectory, Folder As String = Path.Combine(Path.GetTempPath(), "lorvavex-sat-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        ' A copy of a real assembly, so FileVersionInfo finds a version to compare with the
        ' registration.
        File.Copy(GetType(CLS_LicenseVerification).Assembly.Location, Path.Combine(Folder, "SAT1.exe"))
        Try
            ' The check looks for satellite executables in the current directory, which is
            ' restored in Finally.
            Environment.CurrentDirectory = Folder
            RunCheck()
        Finally
            Environment.CurrentDirectory = Here
        End Try
        Dim Version As String = FileVersionInfo.GetVersionInfo(Path.Combine(Folder, "SAT1.exe")).FileVersion
        Dim Registration = Assert.Single(Productos.Registrations)
        ' user and projectCode are both "7" from the appended ProjectCode; password is the
        ' LicenseSerial written by UseNewDatabase.
        Assert.Equal({"7", "SERIAL-1", "7", "SAT1", Version}, {"user", "password", "projectCode", "productName", "version"}.Select(Function(k) Registration(k)))
        Dim Satellite As CLS_SatelliteInfo = Assert.Single(New CLS_SatelliteBAL().GetAllSatellites())
        Assert.Equal("SAT1", Satellite.ProgramCode)
        ' Expected one month after the FECHA_CREACION inserted for SAT1.
        Assert.Equal(New Date(2026, 2, 28), Satellite.ExpirationDate)
        Assert.False(Satellite.LicenseEnabled)
        Assert.Empty(Licencias.Calls)
    End Sub

    <Fact>
    Public Sub SatelliteWithSerialKey_IsStoredDisabled_WithTheServicesExpiration()
        SqlHelper.ExecuteNonQuery("INSERT INTO dbSATELLITES (PROGRAMCODE, SERIALKEY, EXPIRATIONDATE, VERIFICATIONDATE, LICENSEENABLED) VALUES ('SAT1', 'KEY-1', @expiration, @checked, 1)",
                                  [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@expiration", Now.AddYears(1)), New SqlParameter("@checked", Today.AddDays(-3)))
        RunCheck()
        ' Satellite checks use their own service calls, expected in this order.
        Assert.Equal({"IsServiceActive", "VerifySatelliteLicenseExpiration", "GetSatelliteSerialKey"}, Licencias.Calls)
        Dim Satellite As CLS_SatelliteInfo = Assert.Single(New CLS_SatelliteBAL().GetAllSatellites())
        Assert.False(Satellite.LicenseEnabled)
        Assert.Equal(Today.AddDays(-1), Satellite.ExpirationDate)
        Assert.Equal(Today, Satellite.VerificationDate)
    End Sub
#End Region

#Region "Hilo de verificación"
    <Fact>
    Public Sub Verify_WhileACheckRuns_StartsNoSecond()
        SaveLocalLicense(Now.AddDays(-2))
        ' 300 ms keeps the first check running while RunCheck calls Verify again; a second thread
        ' would add a second VerifyLicenseExpiration.
        Licencias.Delay = 300
        Verification.Verify()
        RunCheck()
        Assert.Equal(1, Licencias.Calls.Where(Function(c) c = "VerifyLicenseExpiration").Count())
    End Sub
#End Region

End Class
