Imports System.IO
Imports System.Threading
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Business.Persistence
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes.Logs
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Entities
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums
Imports Xunit

Public Class UpdaterCoreTests

    ''' <summary>
    ''' An empty subclass gives a concrete BaseMonitor to drive.
    ''' </summary>
    Private Class Monitor
        Inherits BaseMonitor
    End Class

    <Fact>
    Public Sub Instances_SaveThenDeserialize_RoundTrips_AndNoFileGivesEmptyList()
        Dim store As New Instances()
        ' The store keeps its list in Updater/InstallationsDefault.xml under the current
        ' directory. Deleting the file first sets up the no-file case, which must give an empty
        ' list.
        Dim defaultFile = Path.Combine(Directory.GetCurrentDirectory(), "Updater", "InstallationsDefault.xml")
        If File.Exists(defaultFile) Then File.Delete(defaultFile)
        Assert.Empty(store.Deserialize())

        ' One instance with one module is enough to show that the nested Modules survive the round
        ' trip.
        Dim list As New List(Of Instance) From {
            New Instance With {.License = "L1", .NameInstallation = "Main", .FolderPathInstallation = "/opt/app",
                               .Modules = New List(Of [Module]) From {New [Module] With {.Name = "Book", .Version = "1.2"}}}}
        store.Save(list)
        Dim back = store.Deserialize()
        Assert.Single(back)
        Assert.Equal("L1", back(0).License)
        Assert.Equal("Book", back(0).Modules(0).Name)
        Assert.Equal("1.2", back(0).Modules(0).Version)
        ' Removes the file again, so later runs start without it.
        File.Delete(defaultFile)
    End Sub

    <Fact>
    Public Sub FileLog_AppendsTimestampedLines_InTheDayFolder()
        ' A fresh log root for each run keeps lines from earlier runs out of the count.
        Dim root = Path.Combine(Path.GetTempPath(), "logs" & Guid.NewGuid().ToString("N"))
        GlobalProperties.LogsPathRoot = root
        FileLog.Save("first", "Errors")
        FileLog.Save("second", "Errors")
        ' A name that has its own extension is used as given, while Errors gains .txt, as the two
        ' paths checked below show.
        FileLog.Save("other", "a.txt.bak")
        ' Logs go into a folder named after today's date in dd-MM-yyyy form.
        Dim day = Path.Combine(root, DateTime.Now.ToString("dd-MM-yyyy"))
        Dim lines = File.ReadAllLines(Path.Combine(day, "Errors.txt"))
        Assert.Equal(2, lines.Length)
        ' Each line holds a timestamp, then ' - ', the message and a trailing space.
        Assert.EndsWith(" - first ", lines(0))
        ' Everything before the first ' - ' must parse as a date.
        Assert.True(DateTime.TryParse(lines(1).Substring(0, lines(1).IndexOf(" - ")), New DateTime()))
        Assert.True(File.Exists(Path.Combine(day, "a.txt.bak")))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub EventLogs_WritesTheEntryInItsLog()
        ' Mono's own event log, kept in files under the folder that MONO_EVENTLOG_TYPE names.
        Dim folder = Path.Combine(Path.GetTempPath(), "events" & Guid.NewGuid().ToString("N"))
        ' The local: prefix sends Mono's event log into a fresh folder, so only this test's entry
        ' is present.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & folder)
        Try
            EventLogs.Save("Actualizado", EventLogEntryType.Information)
            ' EventLogs.Save writes into the log named by this literal string, so exactly one
            ' entry is expected there.
            Using log As New EventLog("Properties.Resources.EventRegisterName")
                Assert.Equal("Actualizado", Assert.Single(log.Entries.Cast(Of EventLogEntry)).Message)
            End Using
        Finally
            ' Cleared in Finally, so other tests use the default event log.
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub BaseMonitor_StartsFromWaitingOrUpdate_AndEndsInWaitingOrStoped()
        Dim m As New Monitor()
        ' STOPED is neither WAITING nor UPDATE, so Start leaves the status unchanged.
        m.MonitorStatus = ProcessStatus.STOPED
        m.Start()
        Assert.Equal(ProcessStatus.STOPED, m.MonitorStatus)

        m.MonitorStatus = ProcessStatus.WAITING
        m.Start()
        ' Start switches the status to RUNNING at once, and a second Start while it runs keeps
        ' RUNNING.
        Assert.Equal(ProcessStatus.RUNNING, m.MonitorStatus)
        m.Start()
        Assert.Equal(ProcessStatus.RUNNING, m.MonitorStatus)
        ' Three seconds give the run time to finish and return the status to WAITING.
        Thread.Sleep(3000)
        Assert.Equal(ProcessStatus.WAITING, m.MonitorStatus)

        m.MonitorStatus = ProcessStatus.UPDATE
        m.Start()
        Assert.Equal(ProcessStatus.RUNNING, m.MonitorStatus)
        ' Setting UPDATE while a run is going makes it end in STOPED instead of WAITING.
        m.MonitorStatus = ProcessStatus.UPDATE
        Thread.Sleep(3000)
        Assert.Equal(ProcessStatus.STOPED, m.MonitorStatus)
    End Sub

End Class
