Imports System.IO
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Chk_Net
Imports Xunit

Public Class BusinessTests

    Private ReadOnly cs As String

    Public Sub New()
        UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
    End Sub

    <Fact>
    Public Sub ClientConfiguration_EmptyNameWithoutRow_StoredNameAfterSave()
        Dim config As New CLS_ClientConfiguration
        Assert.Equal("", config.GetConfig().ClientName)
        config.Save(New CLS_ClientConfigurationInfo With {.ClientName = "ACME"})
        config.Save(New CLS_ClientConfigurationInfo With {.ClientName = "ACME 2"})
        Assert.Equal("ACME 2", config.GetConfig().ClientName)
    End Sub

    <Fact>
    Public Sub IsReservedName_SystemColumnsInAnyCase_NotUserColumns()
        Assert.True(ModFunciones.isReservedName(" num_Doc "))
        Assert.False(ModFunciones.isReservedName("Importe"))
    End Sub

    <Fact>
    Public Sub Book_MissingBookIsNothingAndZero()
        Assert.Null(New CLS_Book().GetBook("NoExiste"))
        Assert.Null(New CLS_Book().GetBook(99))
        Assert.Equal(0, New CLS_Book().GetId("NoExiste"))
    End Sub

    <Fact>
    Public Sub AccountingSystem_ByClaveAndById()
        SqlHelper.ExecuteNonQuery("INSERT INTO dbACCOUNTINGSYSTEM (CLAVE, NOMBRE, BOOKRELACIONCUENTADEPTO) VALUES ('CONT', 'Contabilidad', 5)", cs)
        Dim bal As New CLS_AccountingSystemBAL
        Dim info = bal.GetEntityObjects("CONT")
        Assert.Equal(5, info.BookRelacionCuentaDepto)
        Assert.Equal("Contabilidad", bal.GetEntityObjects(info.Id).Nombre)
        Assert.Null(bal.GetEntityObjects("OTRA"))
    End Sub

    <Fact>
    Public Sub GetOrCreateReport_SecondCallFindsTheFirst()
        Dim bal As New CLS_CuentaContableBAL
        Dim first As Integer = bal.GetOrCreateAuxiliarMensualDeptoReport("rep", "C", "D", "S", "P")
        Assert.True(first > 0)
        Assert.Equal(first, bal.GetOrCreateAuxiliarAnualDeptoNivelReport("rep", "C", "D", "S", "P"))
        Assert.NotEqual(first, bal.GetOrCreateAuxiliarMensualDeptoNivelReport("otro", "C", "D", "S", "P"))
    End Sub

    <Fact>
    Public Sub ExecuteBackUp_WithoutAsking_LeavesTheBackupFile()
        Dim folder As String = Path.Combine(Environment.CurrentDirectory, "Backup")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Using watcher As New DialogWatcher
            Call New CLS_Backup().ExecuteBackUp(False)
            Assert.Empty(watcher.Messages)
        End Using
        Assert.True(New FileInfo(Assert.Single(Directory.GetFiles(folder))).Length > 0)
    End Sub

    <Fact>
    Public Sub ChkNetVerifyTables_CreatesWhatIsMissing_AndKeepsWhatExists()
        SqlHelper.ExecuteNonQuery("INSERT INTO dbUSUARIOS (LOGIN, PASSWORD) VALUES ('ana', 'x'); DROP TABLE dbREPORTS", cs)
        CLS_ChkNet.ChkNetVerifyTables()
        CLS_ChkNet.ChkNetVerifyTables()
        Assert.Equal(0, CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbREPORTS", cs)))
        Assert.Equal(1, CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbUSUARIOS", cs)))
    End Sub

End Class
