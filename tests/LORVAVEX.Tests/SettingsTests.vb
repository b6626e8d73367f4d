Imports System.IO
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.BusinessLayer
Imports LORVAVEX.EVRERA.Classes
Imports LORVAVEX.EVRERA.DataAccess
Imports Xunit

Public Class SettingsTests

    <Fact>
    Public Sub Read_BuildsTheThreeConnectionStrings_AndAnAbsentFileLeavesThemEmpty()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, "Lorvavex.sys"), {"Server=srv", "DbSystem=sys", "DbEstuder=est", "DbPass=pas", "Username=u", "Password=p"})
        ' The first argument names the file read, Lorvavex.sys here; "Nothing" below points at a
        ' file that does not exist.
        Dim config As New CLS_Config99("Lorvavex", folder)
        config.Read()
        ' DbSystem, DbEstuder and DbPass each pick the database of one string; Server and the
        ' credentials are shared.
        Assert.Equal("server=srv;database=sys;uid=u;pwd=p", config.SystemConnectionString)
        Assert.Equal("server=srv;database=est;uid=u;pwd=p", config.EstuderConnectionString)
        Assert.Equal("server=srv;database=pas;uid=u;pwd=p", config.PassConnectionString)

        ' Without Username and Password the strings fall back to Integrated Security=SSPI; reading
        ' again with the same object replaces its old values.
        File.WriteAllLines(Path.Combine(folder, "Lorvavex.sys"), {"Server=srv", "DbSystem=sys"})
        config.Read()
        Assert.Equal("server=srv;database=sys;Integrated Security=SSPI", config.SystemConnectionString)

        Dim absent As New CLS_Config99("Nothing", folder)
        ' No file means empty strings, not an exception.
        absent.Read()
        Assert.Equal("", absent.SystemConnectionString)
        Assert.Equal("", absent.PassConnectionString)
    End Sub

    <Fact>
    Public Sub Usuario_ExistsOnlyWithItsPassword_AndIsReadByLogin()
        UseNewDatabase()
        SqlHelper.ExecuteNonQuery("INSERT INTO dbUSUARIOS (LOGIN, PASSWORD, INICIALES) VALUES ('ana', 'secreto', 'AG')", [GLOBAL].CONFIG.SystemConnectionString)
        ' True only when both login and password match a row.
        Assert.True(CLS_USUARIO.ExistUsuario_("ana", "secreto"))
        Assert.False(CLS_USUARIO.ExistUsuario_("ana", "otra"))
        Assert.False(CLS_USUARIO.ExistUsuario_("nadie", "secreto"))
        Dim user As CLS_USUARIO = CLS_USUARIO.GetUsuaurioByLogin_("ana")
        Assert.Equal("AG", user.Iniciales)
        Assert.Equal("secreto", user.Password)
        ' The ID comes from the database, so any positive value passes.
        Assert.True(user.ID > 0)
    End Sub

End Class
