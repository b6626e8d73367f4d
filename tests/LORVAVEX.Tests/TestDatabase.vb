Imports System.IO
Imports System.Text.RegularExpressions
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.Chk_Net

''' <summary>
''' Test helper: one SQL Server stand-in for the whole run, and a fresh database per call, set as
''' the program's configuration through a Lorvavex.sys of its own.
''' </summary>
Public Module TestDatabase

    Private m_Server As SqlServer.SqlServerStandIn

    Public ReadOnly Property Port As Integer
        Get
            If m_Server Is Nothing Then
                m_Server = New SqlServer.SqlServerStandIn(Path.Combine(Path.GetTempPath(), "lorvavex-db-" & Guid.NewGuid().ToString("N")))
                m_Server.Start(0)
            End If
            Return m_Server.Port
        End Get
    End Property

    ''' <summary>
    ''' A new database (with the program's tables unless told otherwise) as CONFIG; the folder of
    ''' its Lorvavex.sys is returned.
    ''' </summary>
    Public Function UseNewDatabase(Optional WithSchema As Boolean = True) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "lorvavex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim name As String = "db" & Guid.NewGuid().ToString("N").Substring(0, 10)
        File.WriteAllLines(Path.Combine(folder, "Lorvavex.sys"), {
            "Server=127.0.0.1," & Port, "DbSystem=" & name, "DbEstuder=" & name, "DbPass=" & name,
            "Username=sa", "Password=p", "LicenseSerial=SERIAL-1", "ProjectCode=P1"})
        [GLOBAL].CONFIG = New CLS_Config99("Lorvavex", folder)
        With [GLOBAL].CONFIG
            .Read()
            .CONN_STRING_SIST = .EstuderConnectionString
            .CONN_STRING_PASS = .PassConnectionString
            .CONN_STRING_BOOK = .SystemConnectionString
        End With
        If WithSchema Then CLS_ChkNet.ChkNetVerifyTables()
        Return folder
    End Function

    ''' <summary>
    ''' Runs the sample data script (stubs/SqlServer/SampleData.sql) over the current database.
    ''' </summary>
    Public Sub AddSampleData()
        Dim script As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(TestDatabase).Assembly.Location), "SampleData.sql"))
        For Each batch As String In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline)
            If batch.Trim() <> "" Then DataAccess.SqlHelper.ExecuteNonQuery(batch, [GLOBAL].CONFIG.SystemConnectionString)
        Next
    End Sub

End Module
