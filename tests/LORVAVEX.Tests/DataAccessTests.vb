' Tests SqlHelper and CLS_DATA against the database named by
' [GLOBAL].CONFIG.SystemConnectionString, read after UseNewDatabase(False) runs in the
' constructor. xUnit builds a new instance for each test, so that setup runs before every test.
' Each test creates the tables or procedure it uses, writes through one SqlHelper call and reads
' back through another.
Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports Xunit

Public Class DataAccessTests

    Private ReadOnly cs As String

    Public Sub New()
        UseNewDatabase(False)
        cs = [GLOBAL].CONFIG.SystemConnectionString
    End Sub

    <Fact>
    Public Sub VerifyDatabaseConnection_TrueForTheServer_FalseForAClosedPort()
        Assert.True(SqlHelper.VerifyDatabaseConnection(cs))
        ' Binding to port 0 takes a free port. Stopping the listener right away leaves a port that
        ' nothing accepts on, so the second check must fail.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim closedPort As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        ' Connect Timeout=3 keeps the failing connection attempt short.
        Assert.False(SqlHelper.VerifyDatabaseConnection("server=127.0.0.1," & closedPort & ";database=x;uid=sa;pwd=p;Connect Timeout=3"))
    End Sub

    <Fact>
    Public Sub ExecuteNonQuery_ZeroForABatch_ThrowsForABadOne()
        ' Both statements go in one batch. The test expects the call to return 0, not the single
        ' inserted row's count.
        Assert.Equal(0, SqlHelper.ExecuteNonQuery("CREATE TABLE t1 (id int); INSERT INTO t1 (id) VALUES (1)", cs))
        Assert.Equal(1, CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM t1", cs)))
        ' ThrowsAny passes for SqlException or any type derived from it.
        Assert.ThrowsAny(Of SqlException)(Function() SqlHelper.ExecuteNonQuery("INSERT INTO missing_table VALUES (1)", cs))
    End Sub

    <Fact>
    Public Sub ClsData_FillAfterSetDataAdapter_GivesTypedColumns()
        SqlHelper.ExecuteNonQuery("CREATE TABLE t2 (n int, d float, f datetime, s varchar(20), b varbinary(max), z varchar(10))", cs)
        ' Each column type gets one value, and z gets DBNull.Value. The fill below can then check
        ' the .NET type of each column and a NULL.
        SqlHelper.ExecuteNonQuery("INSERT INTO t2 (n, d, f, s, b, z) VALUES (@n, @d, @f, @s, @b, @z)", cs,
                                  New SqlParameter("@n", 7), New SqlParameter("@d", 2.5), New SqlParameter("@f", New DateTime(2020, 3, 14)),
                                  New SqlParameter("@s", "texto"), New SqlParameter("@b", New Byte() {1, 2, 3}), New SqlParameter("@z", DBNull.Value))
        Dim da As New CLS_DATA(cs)
        da.SetDataAdapter_("SELECT n, d, f, s, b, z FROM t2")
        Dim table As New DataTable
        ' The data adapter is reached through CLS_SQL_DATA, and filling it runs the SELECT given
        ' to SetDataAdapter_.
        CType(da, CLS_SQL_DATA).DataAdapter.Fill(table)
        Dim row As DataRow = table.Rows(0)
        Assert.Equal(7, row("n"))
        Assert.Equal(2.5, row("d"))
        Assert.Equal(New DateTime(2020, 3, 14), row("f"))
        Assert.Equal("texto", row("s"))
        ' xUnit compares the byte arrays element by element, not by reference.
        Assert.Equal(New Byte() {1, 2, 3}, row("b"))
        Assert.True(IsDBNull(row("z")))
    End Sub

    <Fact>
    Public Sub ExecuteStoredProcedure_RunsAStoredProcedureWithItsParameter()
        SqlHelper.ExecuteNonQuery("CREATE TABLE log_t (v varchar(20))", cs)
        SqlHelper.ExecuteNonQuery("CREATE PROCEDURE usp_log @value varchar(20) AS INSERT INTO log_t (v) VALUES (@value)", cs)
        SqlHelper.ExecuteStoredProcedure("usp_log", New Hashtable From {{"@value", "hola"}}, cs, 0)
        Assert.Equal("hola", SqlHelper.ExecuteScalar("SELECT v FROM log_t", cs))
    End Sub

End Class
