Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports Xunit

Public Class BusinessTests

    Private ReadOnly cs As String

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from UseNewDatabase and reads
    ''' the connection string after it.
    ''' </summary>
    Public Sub New()
        UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
    End Sub

    <Fact>
    Public Sub ClientConfiguration_EmptyNameWithoutRow_StoredNameAfterSave()
        Dim config As New CLS_ClientConfiguration
        ' Without a stored row ClientName is an empty string, not Nothing, and the second Save
        ' replaces the first.
        Assert.Equal("", config.GetConfig().ClientName)
        config.Save(New CLS_ClientConfigurationInfo With {.ClientName = "ACME"})
        config.Save(New CLS_ClientConfigurationInfo With {.ClientName = "ACME 2"})
        Assert.Equal("ACME 2", config.GetConfig().ClientName)
    End Sub

    <Fact>
    Public Sub IsReservedName_SystemColumnsInAnyCase_NotUserColumns()
        ' The check ignores case and surrounding spaces.
        Assert.True(ModFunciones.isReservedName(" num_Doc "))
        Assert.False(ModFunciones.isReservedName("Importe"))
    End Sub

    <Fact>
    Public Sub Book_MissingBookIsNothingAndZero()
        ' A missing book gives Nothing whether looked up by name or by id, and GetId gives 0.
        Assert.Null(New CLS_Book().GetBook("NoExiste"))
        Assert.Null(New CLS_Book().GetBook(99))
        Assert.Equal(0, New CLS_Book().GetId("NoExiste"))
    End Sub

    <Fact>
    Public Sub AccountingSystem_ByClaveAndById()
        ' The row is written with plain SQL so the lookup by CLAVE is checked on its own; its Id
        ' is then fed back into the lookup by Id.
        SqlHelper.ExecuteNonQuery("INSERT INTO dbACCOUNTINGSYSTEM (CLAVE, NOMBRE, BOOKRELACIONCUENTADEPTO) VALUES ('CONT', 'Contabilidad', 5)", cs)
        Dim bal As New CLS_AccountingSystemBAL
        Dim info = bal.GetEntityObjects("CONT")
        Assert.Equal(5, info.BookRelacionCuentaDepto)
        Assert.Equal("Contabilidad", bal.GetEntityObjects(info.Id).Nombre)
        Assert.Null(bal.GetEntityObjects("OTRA"))
    End Sub

End Class
