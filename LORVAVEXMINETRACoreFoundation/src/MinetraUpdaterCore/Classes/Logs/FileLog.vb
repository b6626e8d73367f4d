' Appends timestamped lines to text files in a per-day folder under GlobalProperties.LogsPathRoot.
' Both Save overloads catch every error and report it through Trace, so logging never throws to
' the caller.
Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.MinetraUpdaterCore.Classes

Namespace MinetraUpdaterCore.Classes.Logs
    Public Class FileLog
        Private Shared LogFileName As String = "LogService.txt"

        Public Shared Sub Save(ByVal message As String)
            Try
                WriteFile(message, LogFileName)
            Catch ex As Exception
                ConsoleLog($"Save: {ex.Message}")
            End Try
        End Sub

        Public Shared Sub Save(ByVal message As String, ByVal fileName As String)
            Try
                WriteFile(message, fileName)
            Catch ex As Exception
                ConsoleLog($"Save: {ex.Message}")
            End Try
        End Sub

        Private Shared Sub ConsoleLog(ByVal message As String)
            Trace.WriteLine($"{DateTime.Now} - {message}")
        End Sub

        Private Shared Sub WriteFile(ByVal message As String, ByVal fileName As String)
            ' The folder name uses the local date with day first, so each day gets its own folder.
            Dim dateDirectory As String = $"{DateTime.Now:dd-MM-yyyy}"
            Dim todayDirectory As String = Path.Combine(GlobalProperties.LogsPathRoot, dateDirectory)
            If Not Directory.Exists(todayDirectory) Then Directory.CreateDirectory(todayDirectory)
            ' The check is a substring match: "errors" becomes "errors.txt", while "a.txt.bak" is
            ' kept unchanged.
            If Not fileName.Contains(".txt") Then fileName = $"{fileName}.txt"
            Dim pathFile As String = Path.Combine(todayDirectory, fileName)
            ' Each entry ends with a space and a newline, so consecutive appends stay on separate
            ' lines.
            Dim msgComplete As String = $"{DateTime.Now} - {message} {Environment.NewLine}"
            File.AppendAllText(pathFile, msgComplete)
        End Sub
    End Class
End Namespace
