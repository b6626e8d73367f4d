Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.Classes
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.WinForms.eBOOK.Controls
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports Xunit

''' <summary>
''' CTRL_Dashboard on a host form, over a dashboard whose query takes a double, a date and a text.
''' </summary>
Public Class DashboardTests
    Implements IDisposable

    ''' <summary>
    ''' The connection names a server other than the test database, yet the rows asserted below come
    ''' from the ventas table made in the constructor. CommandTimeout 30 is expected to be rewritten
    ''' to 900 in the saved file.
    ''' </summary>
    Private Const DashboardXml As String = "<Dashboard><DataSources><SqlDataSource ComponentName=""ds1""><Connection Name=""c1"" Server=""elsewhere"" Database=""x"" UserName=""u"" Password=""p"" />" &
        "<Query Name=""Q1""><Parameter Name=""Monto"" Type=""System.Double"" /><Parameter Name=""Fecha"" Type=""System.DateTime"" /><Parameter Name=""Tipo"" Type=""System.String"" />" &
        "<Sql>SELECT CODIGO, MONTO, @Fecha AS DESDE FROM ventas WHERE MONTO &gt;= @Monto AND TIPO = @Tipo ORDER BY CODIGO</Sql></Query><ConnectionOptions CommandTimeout=""30"" /></SqlDataSource></DataSources>" &
        "<Items><Grid ComponentName=""gridDashboardItem1"" DataSource=""ds1"" DataMember=""Q1"" /><Chart ComponentName=""chartDashboardItem1"" DataSource=""ds1"" DataMember=""Q1"" /></Items></Dashboard>"

    ''' <summary>
    ''' The form that each Show call adds the control to; it is disposed in Dispose.
    ''' </summary>
    Private ReadOnly host As New Form With {.Size = New Size(900, 700)}
    Private ReadOnly info As CLS_DashboardInfo

    ''' <summary>
    ''' Each test gets a fresh database with ventas holding V1 (1.0, A), V2 (2.5, A) and V3 (3.0,
    ''' B), plus the stored dashboard, whose three query parameters GetDashboardsVariables must
    ''' report.
    ''' </summary>
    Public Sub New()
        UseNewDatabase()
        Dim cs = [GLOBAL].CONFIG.SystemConnectionString
        SqlHelper.ExecuteNonQuery("CREATE TABLE ventas (CODIGO varchar(10), MONTO float, TIPO varchar(5)); INSERT INTO ventas VALUES ('V1', 1.0, 'A'); " &
                                  "INSERT INTO ventas VALUES ('V2', 2.5, 'A'); INSERT INTO ventas VALUES ('V3', 3.0, 'B')", cs)
        SqlHelper.ExecuteNonQuery("INSERT INTO dbDASHBOARDS (NAME, XMLNAME, XMLCONTENT) VALUES ('Ventas', 'Ventas.xml', @xml)", cs, New SqlClient.SqlParameter("@xml", DashboardXml))
        Dim bal As New CLS_DashboardBAL
        info = New CLS_DashboardInfo With {.Id = bal.GetId("Ventas"), .XMLContent = DashboardXml, .XMLName = "Ventas.xml"}
        Assert.Equal(3, bal.GetDashboardsVariables(info.Id).Count)
        ' This Login is the value the &USR button parameter is expected to resolve to.
        [GLOBAL].gUsuario = New CLS_USUARIO With {.Login = "ana", .Password = "x"}
    End Sub

    ''' <summary>
    ''' DashboardInfo and Answers are set before the control joins the host and the host is shown,
    ''' so both are in place when it loads; DoEvents lets pending messages run.
    ''' </summary>
    Private Function Show(ctl As CTRL_Dashboard, answers As Hashtable) As CTRL_Dashboard
        ctl.DashboardInfo = info
        ctl.Answers = answers
        ctl.Dock = DockStyle.Fill
        host.Controls.Add(ctl)
        host.Show()
        Application.DoEvents()
        Return ctl
    End Function

    Private Shared Function Rows(ctl As CTRL_Dashboard) As String
        ' Reads the grid item's DataTable and joins its CODIGO values; the query's ORDER BY keeps
        ' the order fixed.
        Dim table = CType(CType(ctl.StandartDashboardViewer.GetUnderlyingControl("gridDashboardItem1"), GridControl).DataSource, DataTable)
        Return String.Join(",", table.Rows.Cast(Of DataRow).Select(Function(r) r("CODIGO")))
    End Function

    <Fact>
    Public Sub Load_WritesTheAnswersRunsTheQueryAndKeepsThePreparedXml()
        ' The answer keys differ in case from the parameter names and still match. Monto 1.5 with
        ' Tipo A leaves only V2, since V1 is below 1.5 and V3 is type B.
        Dim ctl = Show(New CTRL_Dashboard, New Hashtable From {{"monto", 1.5}, {"FECHA", #3/1/2024#}, {"tipo", "A"}})
        Assert.Equal("V2", Rows(ctl))
        Dim saved = XDocument.Load(Path.Combine(Application.StartupPath, "TempDashboard", "Ventas.xml"))
        Dim values = saved.Descendants("Parameter").ToDictionary(Function(p) p.Attribute("Name").Value, Function(p) p.Value)
        ' A double is written as the Base64 of its eight BitConverter bytes, and the date as its
        ' tick count since Date.MinValue.
        Assert.Equal(Convert.ToBase64String(BitConverter.GetBytes(1.5)), values("Monto"))
        Assert.Equal((#3/1/2024# - Date.MinValue).Ticks.ToString(), values("Fecha"))
        Assert.Equal("A", values("Tipo"))
        Assert.Equal("900", saved.Descendants("ConnectionOptions").Single().Attribute("CommandTimeout").Value)
    End Sub

    <Fact>
    Public Sub Load_WithoutAnAnswerShowsItsMessage()
        Using watcher As New DialogWatcher
            ' Tipo is missing, so loading stops with one message that names it in capitals, and no
            ' dashboard is set on the viewer.
            Dim ctl = Show(New CTRL_Dashboard, New Hashtable From {{"Monto", 1.5}, {"Fecha", Now}})
            Assert.Equal("xEBD460010_Load: LoadData: No se recibieron todos los parámetros esperados. [TIPO]", Assert.Single(watcher.Messages))
            Assert.Null(ctl.StandartDashboardViewer.Dashboard)
        End Using
    End Sub

    <Fact>
    Public Sub GetParametersValue_ReadsUserMinetraLiteralAndClickedColumns()
        ' The button's parameters mix kinds: &USR is the user's login, A1 is a bare literal that
        ' maps to itself, TIPO="X" is a quoted literal, and COD=&CODIGO and &MONTO are columns of
        ' the clicked grid row.
        SqlHelper.ExecuteNonQuery("INSERT INTO dbBUTTONS (PROGRAMNAME, SECTIONNAME, IDCONFIGURACION, CODE, PROMPT, PROCESSTYPE, EXEPARAMETERS) VALUES ('xEBD460010', 'Minetra_Dashboard', @id, 'P1', 'Proceso', 0, '&USR A1 TIPO=""X"" COD=&CODIGO;&MONTO')",
                                  [GLOBAL].CONFIG.SystemConnectionString, New SqlClient.SqlParameter("@id", info.Id))
        Dim ctl = Show(New CTRL_Dashboard, New Hashtable From {{"Monto", 0}, {"Fecha", Now}, {"Tipo", "A"}})
        ' With Monto 0 and Tipo A the grid holds V1 and V2. The click is expected to pick V1, so
        ' COD is V1 and &MONTO is 1.0.
        ctl.StandartDashboardViewer.PerformItemClick("gridDashboardItem1")
        ' The single process button keeps its CLS_ButtonInfo in its Tag.
        Dim values = ctl.GetParametersValue(CType(Assert.Single(ctl.ProcessesRibbonPageGroup.ItemLinks).Item.Tag, CLS_ButtonInfo))
        Assert.Equal(5, values.Count)
        Assert.Equal("ana", values("&USR"))
        Assert.Equal("A1", values("A1"))
        Assert.Equal("X", values("TIPO"))
        Assert.Equal("V1", values("COD"))
        Assert.Equal(1.0, values("&MONTO"))
    End Sub

    <Fact>
    Public Sub Update_RebuildsTheAnswersFromTheDocumentRow()
        Dim doc As New DataTable
        doc.Columns.Add("IMPORTE", GetType(Double))
        doc.Columns.Add("DESDE", GetType(Date))
        doc.Columns.Add("CLASE", GetType(String))
        Dim row = doc.Rows.Add(0.0, #1/1/2024#, "A")
        ' The relations map the dashboard's Monto, Fecha and Tipo to the document columns IMPORTE,
        ' DESDE and CLASE.
        Dim relations As New List(Of CLS_IntegratorPage_Info.CLS_FieldRelation_Info) From {
            New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = "Monto", .ParentFieldName = "IMPORTE"},
            New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = "Fecha", .ParentFieldName = "DESDE"},
            New CLS_IntegratorPage_Info.CLS_FieldRelation_Info With {.FieldName = "Tipo", .ParentFieldName = "CLASE"}}
        Dim ctl = Show(New CTRL_Dashboard(row, relations), New Hashtable From {{"Monto", 0}, {"Fecha", Now}, {"Tipo", "A"}})
        ' The first load gives V1,V2, which fits both the Hashtable and the row (amount 0, type
        ' A).
        Assert.Equal("V1,V2", Rows(ctl))
        row("CLASE") = "B"
        ' Update reads the row again through the relations, so Tipo becomes B and the query
        ' returns only V3.
        ctl.UpdateBarButtonItem.PerformClick()
        Assert.Equal("B", ctl.Answers("Tipo"))
        Assert.Equal("V3", Rows(ctl))
    End Sub

    <Fact>
    Public Sub Mail_SendsOneMessageWithThePdf()
        ' A fresh temp folder holds both the config file and the .eml files the test reads back;
        ' the sink starts with port 0, and the port it uses is read back from Port.
        Dim folder = Path.Combine(Path.GetTempPath(), "lorvavex-mail-" & Guid.NewGuid().ToString("N"))
        Dim sink As New MailServerStandIn.SmtpSink(folder)
        sink.Start(0)
        File.WriteAllLines(Path.Combine(folder, "config.settings"), {"Host=127.0.0.1", "Port=" & sink.Port, "FromAddress=lorvavex@example.com"})
        ' The config service serves that file, and CLS_Email is pointed at it so the mail goes to
        ' the local sink.
        Dim service As New MinetraConfigStandIn.ConfigService(Path.Combine(folder, "config.settings"))
        service.Start(0)
        Try
            CLS_Email.ServiceAddress = service.Address
            Dim ctl = Show(New CTRL_Dashboard, New Hashtable From {{"Monto", 0}, {"Fecha", Now}, {"Tipo", "A"}})
            Using watcher As New DialogWatcher
                ' When the RR120010 form appears, the handler fills in the recipient and presses
                ' Send, so the send runs without anyone at the screen.
                watcher.Handlers("RR120010") = Sub(f)
                                                   CType(f, RR120010).ToTextBox.Text = "gerencia@example.com"
                                                   CType(f, RR120010).SendButton.PerformClick()
                                               End Sub
                ctl.LoadProcessButtons()
                ' The email button is named DashEmail and sits inside the single panel that
                ' LoadProcessButtons creates.
                CType(ctl.ProcessButtonsDockManager.Panels.Single().ControlContainer.Controls(0).Controls("DashEmail"), Button).PerformClick()
                Assert.Equal("Dashboard enviado correctamente.", Assert.Single(watcher.Messages))
            End Using
            ' Exactly one message file must exist, and it must carry the recipient and the
            ' attachment named after the dashboard Id.
            Dim message = File.ReadAllText(Assert.Single(Directory.GetFiles(folder, "*.eml")))
            Assert.Contains("gerencia@example.com", message)
            Assert.Contains(String.Format("Dashboard_{0}.pdf", info.Id), message)
        Finally
            ' Both are stopped in Finally so that a failed assertion does not leave the listeners
            ' open.
            service.Stop()
            sink.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Reload_KeepsTheChartAxisRange()
        ' A reload interval of 1 makes the dashboard reload while the test is still running.
        info.ReloadInterval = 1
        Dim ctl = Show(New CTRL_Dashboard, New Hashtable From {{"Monto", 0}, {"Fecha", Now}, {"Tipo", "A"}})
        Dim chart = CType(ctl.StandartDashboardViewer.GetUnderlyingControl("chartDashboardItem1"), ChartControl)
        ' A Y range of 1.5 to 2.0 is set by hand, and a reload must carry it over.
        CType(chart.Diagram, XYDiagram).AxisY.VisualRange.MinValue = 1.5
        CType(chart.Diagram, XYDiagram).AxisY.VisualRange.MaxValue = 2.0
        Dim limit = Now.AddSeconds(10)
        Dim reloaded As ChartControl = chart
        ' Polls for up to 10 seconds, pumping messages, until the viewer holds a new chart control
        ' whose Y minimum is 1.5.
        While Now < limit AndAlso (reloaded Is chart OrElse CDbl(CType(reloaded.Diagram, XYDiagram).AxisY.VisualRange.MinValue) <> 1.5)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
            reloaded = CType(ctl.StandartDashboardViewer.GetUnderlyingControl("chartDashboardItem1"), ChartControl)
        End While
        ' The reload must have replaced the chart control and still kept both ends of the range.
        Assert.NotSame(chart, reloaded)
        Assert.Equal(1.5, CDbl(CType(reloaded.Diagram, XYDiagram).AxisY.VisualRange.MinValue))
        Assert.Equal(2.0, CDbl(CType(reloaded.Diagram, XYDiagram).AxisY.VisualRange.MaxValue))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the host form also disposes the dashboard control added to it.
        host.Dispose()
    End Sub

End Class
