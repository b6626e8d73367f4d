Imports System.Data.SqlClient
Imports System.IO
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.eBOOK
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Option ABAD (EC300013 over CLS_ACTUALIZABOOKVIRTUAL): virtual book n (dbENCVn) from the table
''' VENTAS of a second database of the SQL Server stand-in, or of the Oracle stand-in.
''' </summary>
Public Class VirtualBookTests

    ''' <summary>
    ''' This is the system database's connection string. It is also handed to
    ''' Configuracion.daConfig, so the form works on the same database.
    ''' </summary>
    Private ReadOnly cs As String
    ''' <summary>
    ''' The book number is the identity of the new dbCONF_BLOQ row. It names the table dbENCVn, the
    ''' procedure and the index; for example, n = 7 gives dbENCV7.
    ''' </summary>
    Private ReadOnly n As Integer
    ''' <summary>
    ''' The connection string of the source database that holds VENTAS.
    ''' </summary>
    Private ReadOnly srcCs As String

    Public Sub New()
        UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
        Configuracion.daConfig = New CLS_DATA(cs)
        ' SCOPE_IDENTITY returns a numeric value, hence the CInt.
        n = CInt(SqlHelper.ExecuteScalar("INSERT INTO dbCONF_BLOQ (DES_BLOQ, VIRTUAL) VALUES ('Ventas', 1); SELECT SCOPE_IDENTITY()", cs))
        ' Besides the bookkeeping columns, the book table has the four VENTAS columns plus
        ' SOLOLOCAL, which the source lacks at first.
        SqlHelper.ExecuteNonQuery("CREATE TABLE dbENCV" & n & " (CVE_ENC int IDENTITY(1,1) NOT NULL PRIMARY KEY, CVE_BLOQ int, NUM_DOC int, FHA_ALTA datetime, USUARIO varchar(50), " &
            "ESTATUS_ACT int, CONT_ENC int, CLAVE char(10), NOMBRE nvarchar(50), IMPORTE float, PRECIO decimal(12,2), SOLOLOCAL varchar(20))", cs)
        Dim srcDb As String = "src" & Guid.NewGuid().ToString("N").Substring(0, 10), server As String = "127.0.0.1," & Port
        srcCs = "server=" & server & ";database=" & srcDb & ";uid=sa;pwd=p"
        ' VENTAS shares CLAVE, NOMBRE, IMPORTE and PRECIO with the book table. It has no SOLOLOCAL
        ' until the first test adds it.
        SqlHelper.ExecuteNonQuery("CREATE TABLE VENTAS (CLAVE char(10), NOMBRE nvarchar(50), IMPORTE float, PRECIO decimal(12,2))", srcCs)
        ' The transfer row ties book n to its source: server, credentials, database, schema, table
        ' and key column CLAVE. The service name, protocol and port serve the Oracle path.
        SqlHelper.ExecuteNonQuery("INSERT INTO dbCONF_TRANSFVIRTUAL (UCVE_BLOQ, USERVIDOR, UUSUARIO, UPASSWORD, UDATABASE, UTABLESCHEMA, UTABLE, UKEYCOL, SERVICE_NAME, PROTOCOLO, PUERTO) " &
            "VALUES (@n, @srv, 'sa', 'p', @db, 'dbo', 'VENTAS', 'CLAVE', 'ORCL', 'TCP', '1521')", cs,
            New SqlParameter("@n", n), New SqlParameter("@srv", server), New SqlParameter("@db", srcDb))
    End Sub

    ''' <summary>EC300013 as a user works it: the book chosen, the source kind, the index box, Generar.</summary>
    Private Function Generate(Optional oracle As Boolean = False, Optional index As Boolean = False) As List(Of String)
        ' DialogWatcher collects the message-box texts shown while the form runs, so an empty list
        ' means no message appeared.
        Using w As New DialogWatcher, f As New EC300013
            f.Show()
            ' Picks the first row of the book grid as the book to generate.
            f.grdBooks.CurrentCell = f.grdBooks.Rows(0).Cells(0)
            ' Index 1 of the provider box is Oracle; index 0 is SQL Server.
            f.cboProveedor.SelectedIndex = If(oracle, 1, 0)
            f.chkIndex.Checked = index
            f.btnGenerar.PerformClick()
            Return w.Messages
        End Using
    End Function

    Private Function Definition() As String
        ' OBJECT_DEFINITION returns the procedure's stored source text, which the tests search for
        ' fragments.
        Return SqlHelper.ExecuteScalar("SELECT OBJECT_DEFINITION(OBJECT_ID(@p))", cs, New SqlParameter("@p", "usp_CLS_ACTUALIZA_dbENCV" & n)).ToString()
    End Function

    Private Function Recorded() As Object
        ' The procedure name that the form recorded on the transfer row, or DBNull when none was
        ' recorded.
        Return SqlHelper.ExecuteScalar("SELECT USTOREDPROCEDURE FROM dbCONF_TRANSFVIRTUAL WHERE UCVE_BLOQ = @n", cs, New SqlParameter("@n", n))
    End Function

    <Fact>
    Public Sub SqlServerSource_InstallsTheProcedureAndRecordsIt_ASecondRunAltersIt()
        Assert.Empty(Generate())
        Dim def As String = Definition()
        Assert.StartsWith("CREATE PROCEDURE [dbo].[usp_CLS_ACTUALIZA_dbENCV" & n & "]", def)
        ' Rows match on the key column with trailing blanks trimmed, since CLAVE is char(10).
        Assert.Contains("WHERE RTRIM([CLAVE]) = RTRIM(@CLAVE)", def)
        Assert.Contains("ORIGEN.[IMPORTE]", def)
        ' A decimal keeps its scale; a source row with NULLs still matches its copy; the source has no CVE_ENC.
        Assert.Contains("DECLARE @PRECIO decimal(12,2)", def)
        Assert.Contains("OR (ORIGEN.[PRECIO] IS NULL AND DESTINO.[PRECIO] IS NULL)", def)
        Assert.Contains("OR (ORIGEN.[NOMBRE] IS NULL AND DESTINO.[NOMBRE] IS NULL)", def)
        ' Only columns the source has are copied; at this point SOLOLOCAL is missing from VENTAS.
        Assert.DoesNotContain("ORIGEN.CVE_ENC", def)
        Assert.DoesNotContain("SOLOLOCAL", def)
        Assert.Equal("usp_CLS_ACTUALIZA_dbENCV" & n, Recorded())
        SqlHelper.ExecuteNonQuery("ALTER TABLE VENTAS ADD SOLOLOCAL varchar(20)", srcCs)
        ' After the source gains SOLOLOCAL, a second run must succeed without messages and replace
        ' the procedure so that it includes the new column.
        Assert.Empty(Generate())
        Assert.Contains("ORIGEN.[SOLOLOCAL]", Definition())
    End Sub

    <Fact>
    Public Sub CreateIndex_MakesTheKeyIndex()
        Assert.Empty(Generate(index:=True))
        ' sysindexes lists the index under the name IDX_dbENCV<n>_CLAVE, built from the book
        ' number and the key column.
        Assert.Equal(1, SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM sysindexes WHERE name = @i", cs, New SqlParameter("@i", "IDX_dbENCV" & n & "_CLAVE")))
    End Sub

    <Fact>
    Public Sub RowMissingARequiredValue_SaysSoAndInstallsNothing()
        ' Clearing one required field on the transfer row must stop the run.
        SqlHelper.ExecuteNonQuery("UPDATE dbCONF_TRANSFVIRTUAL SET UTABLESCHEMA = NULL", cs)
        Assert.Contains(Generate(), Function(m) m.Contains("falta informacion en dbCONF_TRANSFVIRTUAL"))
        ' OBJECT_ID gives NULL when no such procedure exists.
        Assert.True(IsDBNull(SqlHelper.ExecuteScalar("SELECT OBJECT_ID(@p)", cs, New SqlParameter("@p", "usp_CLS_ACTUALIZA_dbENCV" & n))))
        Assert.True(IsDBNull(Recorded()))
    End Sub

    <Fact>
    Public Sub OracleSource_ReadsTheSourceColumnsFromItsStandIn()
        ' A SQLite file plays the Oracle source. Its VENTAS has CLAVE, IMPORTE and SOLOLOCAL but
        ' no NOMBRE or PRECIO.
        Dim file As String = Path.Combine(Path.GetTempPath(), "oracle-" & Guid.NewGuid().ToString("N") & ".sqlite")
        Using c As New SqliteConnection("Data Source=" & file), cmd = c.CreateCommand()
            c.Open()
            cmd.CommandText = "CREATE TABLE VENTAS (CLAVE char(10), IMPORTE number, SOLOLOCAL varchar2(20))"
            cmd.ExecuteNonQuery()
        End Using
        SqlHelper.ExecuteNonQuery("UPDATE dbCONF_TRANSFVIRTUAL SET USERVIDOR = 'orahost'", cs)
        ' OracleStandIn.config beside the test assembly maps orahost/ORCL, the server and service
        ' name, to the SQLite file.
        IO.File.WriteAllText(Path.Combine(Path.GetDirectoryName(GetType(VirtualBookTests).Assembly.Location), "OracleStandIn.config"), "orahost/ORCL=" & file & vbLf)
        Assert.Empty(Generate(oracle:=True))
        Dim def As String = Definition()
        ' The procedure reads the Oracle side through OPENQUERY on a linked server whose name
        ' starts with the server name and a dash.
        Assert.Contains("OPENQUERY([orahost-", def)
        ' The query lists the source's own columns in table order. It qualifies the table with the
        ' user name sa, not the schema dbo.
        Assert.Contains("'SELECT CLAVE,IMPORTE,SOLOLOCAL FROM sa.VENTAS'", def)
        Assert.Equal("usp_CLS_ACTUALIZA_dbENCV" & n, Recorded())
    End Sub

End Class
