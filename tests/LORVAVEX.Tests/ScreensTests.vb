Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.eBook.Forms
Imports LORVAVEX.MINETRA.WinForms.Estuder.Forms
Imports Xunit

''' <summary>
''' Each test runs against a fresh database with the program's tables.
''' </summary>
Public Class ScreensTests

    Private ReadOnly cs As String

    Public Sub New()
        UseNewDatabase()
        cs = [GLOBAL].CONFIG.SystemConnectionString
    End Sub

    <Fact>
    Public Sub GeneralConfiguration_SavesTheClientName()
        Using frm As New xESC320010
            frm.Show()
            ' The status bar shows the form's own name.
            Assert.Equal("xESC320010", frm.FormNameBarStaticItem.Caption)
            frm.ClientNameTextBox.Text = "ACME"
            frm.SaveButton.PerformClick()
            ' Saving closes the form with OK.
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        ' Read back through the configuration class after the form is gone, so the value reached
        ' the database.
        Assert.Equal("ACME", New CLS_ClientConfiguration().GetConfig().ClientName)
    End Sub

    <Fact>
    Public Sub ProcedureScreen_RunsTheProcedureWithTheValuesTyped()
        SqlHelper.ExecuteNonQuery("CREATE TABLE runs (a varchar(20), b varchar(20))", cs)
        SqlHelper.ExecuteNonQuery("CREATE PROCEDURE usp_run @a varchar(20), @b varchar(20) AS INSERT INTO runs (a, b) VALUES (@a, @b)", cs)
        Using watcher As New DialogWatcher, frm As New xEBD190010
            ' Set before Show: the screen builds one input per parameter, named after it, which is
            ' how "@a" and "@b" are found below.
            frm.ProcedureInfo = New CLS_ProceduresDbInfo With {.Name = "usp_run"}
            frm.ProgramParameters = New List(Of CLS_ProgramParametersInfo) From {
                New CLS_ProgramParametersInfo With {.Name = "@a", .Prompt = "A"}, New CLS_ProgramParametersInfo With {.Name = "@b", .Prompt = "B"}}
            frm.Show()
            frm.ClientPanel.Controls("@a").Text = "uno"
            frm.ClientPanel.Controls("@b").Text = "dos"
            ' The typed values become @a and @b, giving one row (uno, dos) and one success
            ' message.
            frm.ExecuteButton.PerformClick()
            Assert.Equal("Proceso terminado correctamente.", Assert.Single(watcher.Messages))
        End Using
        Dim row As DataRow = SqlHelper.ExecuteDatatable("SELECT a, b FROM runs", cs).Rows(0)
        Assert.Equal("uno", row("a"))
        Assert.Equal("dos", row("b"))
    End Sub

End Class
