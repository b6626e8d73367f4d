' Tracks a monitor's run state in MonitorStatus and, on Start, runs Process on a thread-pool task.
' Start proceeds only from WAITING or UPDATE. When Process finishes, the status becomes STOPED if
' it reads UPDATE at that moment, otherwise WAITING.
Imports System.Threading.Tasks
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes.Logs
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Enums

Namespace MinetraUpdaterCore
Public MustInherit Class BaseMonitor

    Public Property MonitorStatus As ProcessStatus

    Public Overridable Sub Start()
        Try
            If Not MonitorStatus.Equals(ProcessStatus.WAITING) Then
                If MonitorStatus.Equals(ProcessStatus.UPDATE) Then
                    ' Passing through STOPED has no lasting effect, because the next step sets
                    ' RUNNING anyway.
                    MonitorStatus = ProcessStatus.STOPED
                Else
                    Exit Sub 'We will not run
                End If
            End If
            MonitorStatus = ProcessStatus.RUNNING
            ' The task is not awaited, so an exception thrown inside Process escapes this Catch
            ' and is not logged.
            Task.Run(New Action(AddressOf Process))
        Catch ex As Exception
            FileLog.Save($"Monitor : {ex.Message}")
        End Try
    End Sub

    Protected Overridable Sub Process()
        System.Threading.Thread.Sleep(2000)
        ' From STOPED, a later Start exits at once.
        MonitorStatus = If(MonitorStatus.Equals(ProcessStatus.UPDATE), ProcessStatus.STOPED, ProcessStatus.WAITING)
    End Sub
End Class
End Namespace
