' Writes a message to the Windows event log under a fixed source and log name, registering the
' source first when the machine lacks it. Any failure, such as lacking rights to create a source,
' is caught. A line is then written to FileLog that holds the error text and entry type but not
' the original message.
Imports System.Diagnostics

Namespace MinetraUpdaterCore.Classes.Logs
    Public Class EventLogs
        Public Shared Sub Save(ByVal msg As String, ByVal EntryType As EventLogEntryType)
            'POR AHORA PARA CUANDO YA SON LOS OTROS SERVICIOS DE WINDOWS
            Try
                Dim source = "Properties.Resources.EventSourceName"
                ' The source must exist before an entry can be written under it, so this check
                ' runs before the writer is opened.
                If Not EventLog.SourceExists(source) Then
                    EventLog.CreateEventSource(source, "Properties.Resources.EventRegisterName")
                End If
                Using logWriter As New EventLog("Properties.Resources.EventRegisterName") With {
                   .Source = "Properties.Resources.EventSourceName",
                   .Log = "Properties.Resources.EventRegisterName"
               }
                    logWriter.WriteEntry(msg, EntryType)
                End Using
            Catch ex As Exception
                FileLog.Save($"Error al escribir en registro de eventos de windows. {ex.Message} | {EntryType}")
            End Try
        End Sub
    End Class
End Namespace
