Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports CrystalDecisions.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.WinForms.eBOOK.Controls
Imports Xunit

''' <summary>
''' CTRL_CrystalReportViewer on a host form, over a report "Ventas.rpt" with one parameter, Empresa,
''' related to the document's EMPRESA field. Each test runs in a folder of its own (its Temp).
''' </summary>
Public Class ReportViewerTests
    Implements IDisposable

    Private ReadOnly host As New Form With {.Size = New Size(900, 700)}
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "lorvavex-rpt-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' CurrentDirectory is process-wide, so it is saved here and restored in Dispose.
    ''' </summary>
    Private ReadOnly previousFolder As String = Environment.CurrentDirectory
    Private ReadOnly doc As New DataTable
    Private ReadOnly ctl As CTRL_CrystalReportViewer

    Public Sub New()
        UseNewDatabase()
        Directory.CreateDirectory(folder)
        ' The control works relative to the current directory; exports land in its Temp subfolder.
        Environment.CurrentDirectory = folder
        File.WriteAllText(Path.Combine(folder, "Ventas.rpt"), "")
        doc.Columns.Add("EMPRESA", GetType(String))
        ' The report parameter Empresa is related to the EMPRESA column of the row added here,
        ' whose value is what a refresh reads.
        ctl = New CTRL_CrystalReportViewer(New CLS_ReportInfo With {.Name = "Ventas"}, Path.Combine(folder, "Ventas.rpt"), doc.Rows.Add("ACME"),
                                           New List(Of CLS_IntegratorPage_Info.CLS_FieldRelation_Info) From {New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = "Empresa", .ParentFieldName = "EMPRESA"}}) With {.Dock = DockStyle.Fill}
        ' The initial answer is INICIAL; only a refresh replaces it with the row's value.
        ctl.LoadReportData(New Hashtable From {{"Empresa", "INICIAL"}})
        ctl.LoadCrystalReportViewer()
        host.Controls.Add(ctl)
        host.Show()
    End Sub

    Private Function Button(tip As String) As ToolStripItem
        ' Finds the one viewer in ClientPanel, its one ToolStrip and the one item with this
        ' tooltip; Single throws on none or several.
        Return ctl.ClientPanel.Controls.OfType(Of CrystalReportViewer).Single().Controls.OfType(Of ToolStrip).Single().Items.Cast(Of ToolStripItem).Single(Function(i) i.ToolTipText = tip)
    End Function

    <Fact>
    Public Sub LoadCrystalReportViewer_PutsTheViewerWithItsButtonsFirst()
        Dim strip = ctl.ClientPanel.Controls.OfType(Of CrystalReportViewer).Single().Controls.OfType(Of ToolStrip).Single()
        ' The separator has no tooltip, so Nothing is mapped to "" to keep the order comparable.
        Assert.Equal({"Actualizar reporte", "Enviar por email", "", "Imprimir", "Exportar a Excel", "Exportar a Word", "Exportar a PDF"},
                     strip.Items.Cast(Of ToolStripItem).Select(Function(i) If(i.ToolTipText, "")).ToArray())
        ' The caption is the report name in upper case.
        Assert.Equal("VENTAS", ctl.Text)
        Button("Imprimir").PerformClick()
        Assert.Equal("Ventas.rpt", StandInPrinter.PrintedJobs.Last())
    End Sub

    <Fact>
    Public Sub Refresh_RebuildsTheAnswersFromTheDocumentRow()
        ' Describe lists the current answers as name=value.
        Assert.Contains("Empresa=INICIAL", ctl.ReportDoc.Describe())
        Button("Actualizar reporte").PerformClick()
        Assert.Contains("Empresa=ACME", ctl.ReportDoc.Describe())
        ' With the column gone, refresh reports the missing parent field by name instead of
        ' throwing.
        doc.Columns.Remove("EMPRESA")
        Using watcher As New DialogWatcher
            Button("Actualizar reporte").PerformClick()
            Assert.Equal("RefreshBarButtonItem_ItemClick: No se encontró el campo padre relacional [EMPRESA].", Assert.Single(watcher.Messages))
        End Using
    End Sub

    <Fact>
    Public Sub Exports_LeaveTheirFilesUnderTemp()
        Using New DialogWatcher
            Button("Exportar a Excel").PerformClick()
            Button("Exportar a Word").PerformClick()
            Button("Exportar a PDF").PerformClick()
        End Using
        Dim files = Directory.GetFiles(Path.Combine(folder, "Temp"))
        ' Sorted so the order the files were written doesn't matter; no refresh ran, so each still
        ' carries the initial answer.
        Assert.Equal({".doc", ".pdf", ".xls"}, files.Select(Function(f) Path.GetExtension(f)).OrderBy(Function(e) e).ToArray())
        Assert.All(files, Sub(f) Assert.Contains("Empresa=INICIAL", File.ReadAllText(f)))
        Assert.Contains("Format: Excel", File.ReadAllText(files.Single(Function(f) f.EndsWith(".xls"))))
    End Sub

    <Fact>
    Public Sub Mail_SendsOneMessageWithThePdf()
        ' The sink saves each received message as a file under mail; Start(0) picks a free port,
        ' read back from Port.
        Dim sink As New MailServerStandIn.SmtpSink(Path.Combine(folder, "mail"))
        sink.Start(0)
        File.WriteAllLines(Path.Combine(folder, "config.settings"), {"Host=127.0.0.1", "Port=" & sink.Port, "FromAddress=lorvavex@example.com"})
        Dim service As New MinetraConfigStandIn.ConfigService(Path.Combine(folder, "config.settings"))
        service.Start(0)
        Try
            ' Mail settings come from config.settings through this service.
            CLS_Email.ServiceAddress = service.Address
            ' Session 5 holds the recipient and subject; SessionId ties the control to them.
            SqlHelper.ExecuteNonQuery("INSERT INTO dbSESS_VARS (SESSIONID, NAME, VALUE) VALUES (5, 'EMAIL_FIELD', 'gerencia@example.com'); INSERT INTO dbSESS_VARS (SESSIONID, NAME, VALUE) VALUES (5, 'EMAIL_SUBJECT', 'Ventas del mes')",
                                      [GLOBAL].CONFIG.SystemConnectionString)
            ctl.SessionId = 5
            Using watcher As New DialogWatcher
                ' The send dialog is answered by pressing its send button.
                watcher.Handlers("RR120010") = Sub(f) CType(f, RR120010).SendButton.PerformClick()
                Button("Enviar por email").PerformClick()
                Assert.Equal({"RR120010"}, watcher.Dialogs)
                Assert.Empty(watcher.Messages)
            End Using
            Dim message = File.ReadAllText(Assert.Single(Directory.GetFiles(Path.Combine(folder, "mail"))))
            Assert.Contains("gerencia@example.com", message)
            Assert.Contains("Ventas del mes", message)
            ' The attachment is named Report plus 14 digits and .pdf.
            Assert.Matches("Report\d{14}\.pdf", message)
        Finally
            ' Stopped in Finally so failed asserts don't leave the listeners running.
            service.Stop()
            sink.Stop()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The folder stays on disk; only the form and the working directory are undone.
        host.Dispose()
        Environment.CurrentDirectory = previousFolder
    End Sub

End Class
