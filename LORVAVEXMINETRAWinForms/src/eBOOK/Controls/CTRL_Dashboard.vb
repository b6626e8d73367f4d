' Shows a DevExpress dashboard whose XML layout comes from DashboardInfo, with its SQL query
' parameters filled from the Answers table before loading. LoadData parses the XML, writes each
' query parameter from Answers by upper-cased name, sets a command timeout of 900, loads the
' result into StandartDashboardViewer and saves a copy to disk. The Load handler calls LoadData
' and then builds ribbon process buttons. LoadDashboardData calls LoadData and then builds docked
' process panels that also hold default refresh and email buttons. A dashboard item click stores
' its underlying data, which GetParametersValue reads when a process runs. A one-second timer
' reloads data every ReloadInterval seconds, and bEnableEvents is the re-entry flag the handlers
' share.
Imports DevExpress.Utils
Imports DevExpress.DashboardCommon
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.eBOOK.Common.Classes
Imports DevExpress.XtraBars
Imports System.IO
Imports LORVAVEX.EVRERA

Namespace eBOOK.Controls
Partial Public Class CTRL_Dashboard

    ''' <summary>
    ''' Seconds left before the next automatic reload. InitTimer and each finished reload set it to
    ''' ReloadInterval, and every timer tick lowers it by one.
    ''' </summary>
    Dim secondsToReload As Integer = 0
    Dim NameField As String
    ''' <summary>
    ''' Underlying data of the last clicked dashboard item. It is Nothing until a click, or after
    ''' GetUnderlyingData fails, and GetParametersValue reads only its row 0.
    ''' </summary>
    Dim DataSetSelected As DashboardUnderlyingDataSet
    ''' <summary>
    ''' Re-entry guard. Each guarded handler exits at once while it is False, clears it while
    ''' working and sets it back in its Finally block.
    ''' </summary>
    Dim bEnableEvents As Boolean = True
    ''' <summary>
    ''' Row whose columns feed the integrator relations when the refresh button rebuilds Answers.
    ''' </summary>
    Dim BookDocRow As DataRow
    Dim Integrator_FieldsRelations As List(Of CLS_IntegratorPage_Info.CLS_FieldRelation_Info) 'Esta propiedad se llena con la relacion de campos del integrador paso1-paso2

    ''' <summary>
    ''' Parameter name to value. LoadData compares names upper-cased, so "IdDoc" and "IDDOC" name
    ''' the same query parameter.
    ''' </summary>
    Private m_Answers As Hashtable
    Private m_XMLString As String
    Private m_DashboardInfo As CLS_DashboardInfo

    ''' <summary>
    ''' Raised by the refresh handler after focus moves to ClientPanel and before Answers is
    ''' rebuilt.
    ''' </summary>
    Public Event SetValuesToBinding()
    'Contiene los parametros a enviar al sistema para filtrar y exportar los datos de la pregunta segun este definido
    Property Answers As Hashtable
        Get
            Return m_Answers
        End Get
        Set(value As Hashtable)
            m_Answers = value
        End Set
    End Property
    Property XMLString As String
        Get
            Return m_XMLString
        End Get
        Set(value As String)
            m_XMLString = value
        End Set
    End Property
    Property DashboardInfo As CLS_DashboardInfo
        Get
            Return m_DashboardInfo
        End Get
        Set(value As CLS_DashboardInfo)
            m_DashboardInfo = value
        End Set
    End Property
    Property Questions As List(Of CLS_ReportQuestionInfo) = New List(Of CLS_ReportQuestionInfo)
    ''' <summary>
    ''' Passed to LoadProcessButtonsData and GetLayoutXml to pick the button data and panel layout.
    ''' </summary>
    Property IntegratorKey As String
#Region "Constructor"
    ''' <summary>
    ''' Leaves BookDocRow and Integrator_FieldsRelations unset. The refresh handler loops over the
    ''' relations, so that path needs the second constructor.
    ''' </summary>
    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keeps the row and the field relations that the refresh handler later turns into Answers.
    ''' </summary>
    Sub New(ByVal BookDocRow As DataRow, ByVal FieldsRelations As List(Of CLS_IntegratorPage_Info.CLS_FieldRelation_Info))
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.BookDocRow = BookDocRow
        Integrator_FieldsRelations = FieldsRelations
    End Sub
#End Region 'Constructor
#Region "Methods Public"
    ''' <summary>
    ''' DashboardInfo, and any Answers the query parameters need, must be set before this call.
    ''' Errors from LoadData or LoadProcessButtons reach the caller as wrapped exceptions.
    ''' </summary>
    Public Sub LoadDashboardData()
        LoadData()
        LoadProcessButtons()
    End Sub
#End Region 'Methods Public
#Region "Methods Private"
    ''' <summary>
    ''' Runs only while bEnableEvents is True and keeps it False during loading, so guarded handlers
    ''' fired meanwhile do nothing. Any error from LoadData or LoadAdditionalProcess is shown in a
    ''' message box, and the cursor and flag are restored.
    ''' </summary>
    Private Sub xEBD460010_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not bEnableEvents Then
            Exit Sub
        End If

        bEnableEvents = False

        Me.Cursor = Cursors.WaitCursor
        Me.Text = My.Resources.AssemblyName

        Try
            LoadData()
            LoadAdditionalProcess()
        Catch ex As Exception
            MessageBox.Show(String.Format("xEBD460010_Load: {0}", ex.Message))
        Finally
            SetProgramMessage("")
            bEnableEvents = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Marks every connection error as handled so the viewer takes no further action on it.
    ''' </summary>
    Private Sub StandartDashboardViewer_ConnectionError(sender As Object, e As DashboardConnectionErrorEventArgs) Handles StandartDashboardViewer.ConnectionError
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Replaces the connection stored in the dashboard XML with the global server, database and
    ''' credentials. The cast expects MS SQL connection parameters.
    ''' </summary>
    Private Sub StandartDashboardViewer_ConfigureDataConnection(sender As Object, e As DashboardConfigureDataConnectionEventArgs) Handles StandartDashboardViewer.ConfigureDataConnection
        Dim Connection = TryCast(e.ConnectionParameters, DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters)

        Connection.ServerName = [GLOBAL].CONFIG.Server
        Connection.DatabaseName = [GLOBAL].CONFIG.DbSystem
        Connection.UserName = [GLOBAL].CONFIG.Username
        Connection.Password = [GLOBAL].CONFIG.Password
        ' SQL Server login is the default. An empty or missing global user name switches the
        ' connection to Windows authentication.
        Connection.AuthorizationType = DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.SqlServer
        If String.IsNullOrEmpty([GLOBAL].CONFIG.Username) Then
            Connection.AuthorizationType = DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.Windows
        End If

    End Sub

    Private Sub PrintBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles PrintBarButtonItem.ItemClick
        Me.StandartDashboardViewer.ShowPrintPreview()
    End Sub

    Private Sub ExportExcelBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ExportExcelBarButtonItem.ItemClick
        Me.StandartDashboardViewer.ShowExportDashboardDialog(DashboardExportFormat.Excel)
    End Sub

    Private Sub ExportPdfBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ExportPdfBarButtonItem.ItemClick
        Me.StandartDashboardViewer.ShowExportDashboardDialog(DashboardExportFormat.Pdf)
    End Sub

    Private Sub ExportImageBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs)
        Me.StandartDashboardViewer.ShowExportDashboardDialog(DashboardExportFormat.Image)
    End Sub


    ''' <summary>
    ''' InitTimer resets the countdown each time this event fires, so the timer runs only once a
    ''' dashboard is in the viewer.
    ''' </summary>
    Private Sub StandartDashboardViewer_DashboardLoaded(sender As Object, e As DevExpress.DashboardWin.DashboardLoadedEventArgs) Handles StandartDashboardViewer.DashboardLoaded
        InitTimer()
    End Sub
    ''' <summary>
    ''' Attached in LoadAdditionalProcess to each created ribbon button, whose Tag holds its
    ''' CLS_ButtonInfo. Parameters are resolved at click time, so they use the item most recently
    ''' clicked in the dashboard.
    ''' </summary>
    Private Sub ProcessesButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs)
        If Not bEnableEvents Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        bEnableEvents = False

        Try
            Dim ProcessObj As CLS_Process = New CLS_Process()

            Dim ProcessInfo As CLS_ButtonInfo = DirectCast(e.Item.Tag, CLS_ButtonInfo)

            ProcessObj.ExecuteProcess(ProcessInfo, GetParametersValue(ProcessInfo))
        Catch ex As Exception
            MessageBox.Show(String.Format("ProcessesButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
            bEnableEvents = True
        End Try

    End Sub
    ''' <summary>
    ''' Click from a docked process panel. A default button is routed by its code, compared
    ''' upper-cased, so "DashEmail" matches "DASHEMAIL". Any other button runs as a process with its
    ''' resolved parameters. The routed handlers receive Nothing for sender and e because they use
    ''' neither.
    ''' </summary>
    Private Sub ProcessButtons_OnProcessButtonClick(ByVal e As CLS_ButtonInfo)
        Try
            'Si se trata de un proceso por defecto
            If e.IsDefault Then
                Select Case e.Code.ToUpper
                    Case "DASHACTUALIZAR"
                        UpdateBarButtonItem_ItemClick(Nothing, Nothing)
                    Case "DASHEMAIL"
                        SendEmailBarButtonItem_ItemClick(Nothing, Nothing)
                End Select
            Else
                Dim processObj As New CLS_Process
                processObj.ExecuteProcess(e, Me.GetParametersValue(e))
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ProcessButtons_OnProcessButtonClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' Refresh: rebuilds Answers from BookDocRow through the integrator relations, then reloads the
    ''' dashboard. Example: a relation with FieldName "IDDOC" and ParentFieldName "DOC_ID" stores
    ''' BookDocRow("DOC_ID") under "IDDOC".
    ''' </summary>
    Private Sub UpdateBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles UpdateBarButtonItem.ItemClick
        If Not bEnableEvents Then
            Exit Sub
        End If

        Try
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Me.ClientPanel.Focus()
            RaiseEvent SetValuesToBinding()

            ' Answers is replaced, not merged, so values a caller set earlier are dropped on
            ' refresh.
            m_Answers = New Hashtable
            For Each RelationField As CLS_IntegratorPage_Info.CLS_FieldRelation_Info In Integrator_FieldsRelations
                Dim parentFieldVal = BookDocRow(RelationField.ParentFieldName)
                If parentFieldVal Is Nothing Then
                    Throw New Exception(String.Format("No se encontró el campo padre relacional [{0}].", RelationField.ParentFieldName))
                End If
                ' Hashtable.Add throws on a repeated key, so two relations with the same FieldName
                ' end the refresh with an error message.
                m_Answers.Add(RelationField.FieldName, If(parentFieldVal, DBNull.Value))
            Next

            LoadData()
        Catch ex As Exception
            MessageBox.Show(String.Format("UpdateBarButtonItem_ItemClick: {0}", ex.Message))
        Finally
            SetProgramMessage("")
            Me.Cursor = Cursors.Default
            bEnableEvents = True
        End Try
    End Sub

    ''' <summary>
    ''' Exports the current dashboard view as a PDF to Temp under the startup folder, named from the
    ''' dashboard Id (Id 12 gives Dashboard_12.pdf), and sends it by email. Afterwards it tries to
    ''' delete the file and ignores a failed delete. A send that returns False shows no message.
    ''' </summary>
    Private Sub SendEmailBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SendEmailBarButtonItem.ItemClick
        If Not bEnableEvents Then
            Exit Sub
        End If

        bEnableEvents = False
        Me.Cursor = Cursors.WaitCursor

        Try
            SetProgramMessage("Enviando reporte por correo. Espere un momento por favor...")
            Dim tempPath = Path.Combine(Application.StartupPath, "Temp")
            If Not Directory.Exists(tempPath) Then
                Directory.CreateDirectory(tempPath)
            End If
            Dim filePath = System.IO.Path.Combine(tempPath, String.Format("Dashboard_{0}.pdf", Me.DashboardInfo.Id))
            Me.StandartDashboardViewer.ExportToPdf(filePath)
            Dim wasSent = CLS_Email.SendSimpleMailWithAttachment(filePath)

            If wasSent Then
                MessageBox.Show("Dashboard enviado correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If File.Exists(filePath) Then
                Try
                    File.Delete(filePath)
                Catch
                End Try
            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("SendEmailBarButtonItem_ItemClick: {0}", ex.Message))
        Finally
            SetProgramMessage("")
            bEnableEvents = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Zero or negative ReloadInterval leaves the timer stopped. With a 1000 ms interval each tick
    ''' is one second, so ReloadInterval 60 reloads about once a minute.
    ''' </summary>
    Private Sub InitTimer()
        If Me.DashboardInfo.ReloadInterval > 0 Then
            Me.secondsToReload = Me.DashboardInfo.ReloadInterval
            Me.ReloadDataTimer.Interval = 1000
            Me.ReloadDataTimer.Start()
        End If
    End Sub
    ''' <summary>
    ''' Builds the dashboard from DashboardInfo.XMLContent. The XML must have a Dashboard root, and
    ''' each SqlDataSource needs a ConnectionOptions element. Every Parameter under a Query needs
    ''' Name and Type attributes and a matching answer.
    ''' </summary>
    Public Sub LoadData()
        Try
            If Me.Answers Is Nothing Then
                Me.Answers = New Hashtable
            End If
            ' Upper-cased copy of Answers. When two keys differ only by case, the first one
            ' enumerated wins and the other is ignored.
            Dim tmpAnswers As New Hashtable
            For Each item In Me.Answers
                Dim de As DictionaryEntry = CType(item, DictionaryEntry)
                If Not tmpAnswers.ContainsKey(de.Key.ToString.ToUpper) Then
                    tmpAnswers.Add(de.Key.ToString.ToUpper, de.Value)
                End If
            Next

            Dim dashboardXDoc = XDocument.Parse(Me.DashboardInfo.XMLContent)
            Dim dataSources = dashboardXDoc.Element("Dashboard").Element("DataSources")
            If dataSources IsNot Nothing Then
                For Each sqlDataSource In dataSources.Elements("SqlDataSource")
                    For Each queryParameter In sqlDataSource.Elements("Query")
                        For Each parameter In queryParameter.Elements("Parameter")
                            Dim parameterId = parameter.Attribute("Name").Value.ToUpper
                            ' Every query parameter must have an answer. The first missing one
                            ' stops the load, and its upper-cased name appears in the message.
                            If Not tmpAnswers.ContainsKey(parameterId) Then
                                Throw New Exception(String.Format("No se recibieron todos los parámetros esperados. [{0}]", parameterId))
                            End If
                            ' A DBNull value becomes empty text here, which the Double and
                            ' DateTime conversions below reject.
                            Dim parameterVal = tmpAnswers(parameterId).ToString()
                            If parameter.Attribute("Type").Value = "System.Double" Then
                                parameterVal = Convert.ToBase64String(BitConverter.GetBytes(Convert.ToDouble(parameterVal)))
                            End If
                            If parameter.Attribute("Type").Value = "System.DateTime" Then
                                ' DateTime values are written as their tick count from
                                ' DateTime.MinValue. Example: one day after MinValue gives
                                ' "864000000000".
                                parameterVal = (Convert.ToDateTime(parameterVal) - DateTime.MinValue).Ticks.ToString
                            End If
                            parameter.Value = parameterVal
                        Next
                    Next

                    ' CommandTimeout is set to 900 for every SQL data source, whether or not the
                    ' XML already had one.
                    Dim connOptions = sqlDataSource.Element("ConnectionOptions")
                    Dim connThimeout = New XAttribute("CommandTimeout", 900)
                    If connOptions.Attribute("CommandTimeout") Is Nothing Then
                        connOptions.Add(connThimeout)
                    Else
                        connOptions.Attribute("CommandTimeout").SetValue(900)
                    End If
                Next

            End If

            ' Save leaves the stream at its end, so it is rewound before LoadDashboard reads it.
            Using dashboardXStream As New MemoryStream
                dashboardXDoc.Save(dashboardXStream)
                dashboardXStream.Seek(0, SeekOrigin.Begin)
                ' Carga del XML del dashboard ya preparado (agregando parámetros)
                StandartDashboardViewer.LoadDashboard(dashboardXStream)

                Try
                    ' Keeps a copy of the XML with its filled parameters under TempDashboard, in
                    ' the folder Funciones.mod_path_ returns for the startup path. The copy is
                    ' written after LoadDashboard, so a failed save does not affect what is shown.
                    Dim directory = System.IO.Path.Combine(Funciones.mod_path_(Application.StartupPath), "TempDashboard")
                    If Not System.IO.Directory.Exists(directory) Then
                        System.IO.Directory.CreateDirectory(directory)
                    End If
                    dashboardXDoc.Save(String.Format("{0}\{1}", directory, DashboardInfo.XMLName))
                Catch ex As Exception
                    ' No importa si hay algún error al salvar el documento.
                End Try
            End Using

        Catch ex As Exception
            ' Callers see the message prefixed with "LoadData:". The Load and refresh handlers
            ' show it, and LoadDashboardData passes it on.
            Throw New Exception(String.Format("LoadData: {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Looks up ribbon process buttons for this program, the dashboard section and the dashboard
    ''' Id. If any are found, it rebuilds the Processes group from them. If none are found, it hides
    ''' the group.
    ''' </summary>
    Public Sub LoadAdditionalProcess()
        Try
            Dim process As New CLS_ButtonInfo

            With process
                .ProgramName = CLS_ButtonInfo.eProgramName.xEBD460010.ToString
                .ProgramSectionName = CLS_OptionTypeInfo.eMinetraElement.Minetra_Dashboard.ToString
                .IdConfiguracion = DashboardInfo.Id
            End With

            Dim btns = New CLS_Button().FindBy(process)

            If btns IsNot Nothing AndAlso btns.Count > 0 Then
                ProcessesRibbonPageGroup.ItemLinks.Clear()
                Dim index = 0

                For Each processInfo In btns
                    ' Entries that are Nothing or have Id 0 or less are skipped, but index still
                    ' advances. Names can therefore skip numbers: skipping the second entry gives
                    ' Button0 and then Button2.
                    If processInfo IsNot Nothing AndAlso processInfo.Id > 0 Then
                        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
                        With SuperToolTip6
                            Dim Info As DevExpress.Utils.SuperToolTipSetupArgs = New DevExpress.Utils.SuperToolTipSetupArgs()
                            Info.Title.Text = processInfo.Prompt
                            Info.Contents.Text = processInfo.Description
                            Info.ShowFooterSeparator = True
                            Info.Footer.Text = "RalleNia"
                            .Setup(Info)
                        End With
                        Dim img As Image = Nothing
                        ' A missing icon file falls back to the first image already in
                        ' LargeImageCollection. The chosen image is also added there under the
                        ' button's name.
                        If Not File.Exists(processInfo.IconPath) Then
                            img = LargeImageCollection.Images(0)
                        Else
                            img = Image.FromFile(processInfo.IconPath)
                        End If
                        If img IsNot Nothing Then
                            LargeImageCollection.AddImage(img, "Button" & index)
                        End If
                        Dim Button = New BarButtonItem() With {
                            .Caption = processInfo.Prompt,
                            .Description = processInfo.Description,
                            .Name = "Button" & index,
                            .LargeGlyph = img,
                            .Tag = processInfo,
                            .SuperTip = SuperToolTip6,
                            .Visibility = IIf(processInfo.Enabled, DevExpress.XtraBars.BarItemVisibility.Always, DevExpress.XtraBars.BarItemVisibility.Never)
                            }
                        Me.ProcessesRibbonPageGroup.ItemLinks.Add(Button)
                        AddHandler Button.ItemClick, AddressOf Me.ProcessesButtonItem_ItemClick
                    End If
                    index += 1
                Next
            Else
                Me.ProcessesRibbonPageGroup.Visible = False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("LoadAdditionalProcess: {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Retorna los valores de los parámetros de un proceso. 
    ''' </summary>
    ''' <param name="ProcessInfo">Información del proceso.</param>
    ''' <returns>Contiene el listado de variables y sus valores.</returns>
    Public Function GetParametersValue(ByVal ProcessInfo As CLS_ButtonInfo) As Hashtable
        ' Splits the process parameter text on single spaces, and empty tokens from repeated
        ' spaces are skipped. Fixed tokens map to the user login, password, session id or
        ' themselves. Other tokens are read as semicolon-separated key=value pieces resolved from
        ' the selected item's data. Exe and Msi processes use ExeParameters, and all other types
        ' use MinetraParameters.
        Try
            Dim ParamsResult As New Hashtable
            SetProgramMessage("Cargando los parametros...")

            Dim Params As String()

            'Para procesos 
            If ProcessInfo.ProcessType = CLS_ButtonInfo.eType.Exe OrElse ProcessInfo.ProcessType = CLS_ButtonInfo.eType.Msi Then
                Params = ProcessInfo.ExeParameters.Trim.Split(" "c)
            Else
                Params = ProcessInfo.MinetraParameters.Trim.Split(" "c)
            End If

            If Params IsNot Nothing AndAlso Params.Count > 0 Then
                For Each strParam In Params
                    If Not String.IsNullOrEmpty(strParam) Then
                        Dim paramTmp As String = strParam.Trim.ToUpper
                        Select Case paramTmp
                            Case "&USR"
                                ' The key is the token as written, not upper-cased, so "&usr" is
                                ' stored as "&usr".
                                ParamsResult.Add(strParam, [GLOBAL].gUsuario.Login)
                            Case "&PASS"
                                ParamsResult.Add(strParam, [GLOBAL].gUsuario.Password)
                            Case "A1", "A2"   'Los parametros de Minetra 
                                ParamsResult.Add(strParam, strParam)
                            Case "&SESSIONID" 'Valor de sesión
                                Dim sessionId = New CLS_SESS_VARS().getSessionId()
                                ParamsResult.Add(strParam, sessionId)
                            Case Else
                                ' Example: "CLI=&CLIENTE;MODO=""R""" splits into two pieces. CLI
                                ' gets column CLIENTE from the selected row, and is dropped when
                                ' that gives Nothing. MODO falls back to the literal R once its
                                ' quotes are removed, provided the lookup for its text gives
                                ' Nothing.
                                Dim avar() As String = Split(strParam, ";")
                                If avar IsNot Nothing AndAlso avar.Count > 0 Then
                                    For Each par In avar
                                        If par.Contains("=") Then
                                            ' InStr is 1-based, so the key is the text before the
                                            ' first "=" and the value is everything after it.
                                            ' "A=B=C" gives key "A" and value "B=C".
                                            Dim strKey As String = par.Substring(0, InStr(par, "=") - 1)
                                            Dim strVar As String = par.Substring(InStr(par, "="))
                                            If Not String.IsNullOrEmpty(strVar) Then
                                                Dim hasAmp = InStr(strVar, "&") > 0
                                                par = strVar.Replace("&", "")
                                                ' With no dashboard item clicked, the lookup gives
                                                ' Nothing. Values marked with "&" are then dropped,
                                                ' and unmarked ones are kept as literal text.
                                                Dim paramValue = Me.DataSetSelected?.GetValue(0, par)
                                                If paramValue IsNot Nothing Then
                                                    ' A key repeated across tokens or pieces makes
                                                    ' Hashtable.Add throw, which ends the whole call
                                                    ' with an error.
                                                    ParamsResult.Add(strKey, paramValue)
                                                Else
                                                    If Not hasAmp Then
                                                        par = par.Replace("""", "")
                                                        ParamsResult.Add(strKey, par)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' A piece without "=" is kept only when it contains
                                            ' "&" and its column value is not empty. Its key keeps
                                            ' the leading "&".
                                            Dim hasAmp = InStr(par, "&") > 0
                                            par = par.Replace("&", "")
                                            Dim paramValue = Me.DataSetSelected?.GetValue(0, par)
                                            If Not String.IsNullOrEmpty(CStr(paramValue)) And hasAmp Then
                                                ParamsResult.Add(IIf(hasAmp, String.Format("&{0}", par), par), paramValue)
                                            End If

                                        End If

                                    Next
                                End If
                        End Select
                    End If

                Next
            End If
            Return ParamsResult
        Catch ex As Exception
            Throw New Exception(String.Format("GetParametersValue: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Stores the clicked item's underlying data for later process parameters. A failure clears it,
    ''' so a process never reads data from an earlier item.
    ''' </summary>
    Private Sub StandartDashboardViewer_DashboardItemClick(sender As Object, e As DevExpress.DashboardWin.DashboardItemMouseActionEventArgs) Handles StandartDashboardViewer.DashboardItemClick
        Try
            DataSetSelected = e.GetUnderlyingData
        Catch ex As Exception
            DataSetSelected = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Records the visible axis ranges of items whose ComponentName contains lowercase "chart".
    ''' Such items must be ChartControls with an XYDiagram and Double-convertible ranges. Keys join
    ''' the name and a suffix, for example "chartDashboardItem1AxisXMinValue".
    ''' </summary>
    Private Function GetChartStatus() As Hashtable
        Try
            Dim dashboardItems As DashboardItemCollection = StandartDashboardViewer.Dashboard.Items
            Dim props As New Hashtable
            If dashboardItems.Count > 0 Then
                For index = 1 To dashboardItems.Count
                    If dashboardItems(index - 1).ComponentName.Contains("chart") Then
                        Dim ComponetName = dashboardItems(index - 1).ComponentName
                        Dim chartControl = CType(StandartDashboardViewer.GetUnderlyingControl(ComponetName), DevExpress.XtraCharts.ChartControl)
                        Dim diagram = CType(chartControl.Diagram, DevExpress.XtraCharts.XYDiagram)
                        props.Add(ComponetName & "AxisXMinValue", Convert.ToDouble(diagram.AxisX.VisualRange.MinValue))
                        props.Add(ComponetName & "AxisXMaxValue", Convert.ToDouble(diagram.AxisX.VisualRange.MaxValue))
                        props.Add(ComponetName & "AxisYMinValue", Convert.ToDouble(diagram.AxisY.VisualRange.MinValue))
                        props.Add(ComponetName & "AxisYMaxValue", Convert.ToDouble(diagram.AxisY.VisualRange.MaxValue))
                    End If
                Next
            End If
            Return props
        Catch ex As Exception
            Throw New Exception(String.Format("GetChartStatus: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' The filter of every grid item, by component name.
    ''' </summary>
    Private Function GetGridFilters() As Hashtable
        Try
            Dim filters As New Hashtable
            For Each item In StandartDashboardViewer.Dashboard.Items
                ' Items whose control is not a GridControl are skipped. A grid with no filter is
                ' recorded with its empty filter string, which clears any filter when it is put
                ' back.
                Dim grid = TryCast(StandartDashboardViewer.GetUnderlyingControl(item.ComponentName), DevExpress.XtraGrid.GridControl)
                If grid IsNot Nothing Then filters.Add(item.ComponentName, CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ActiveFilterString)
            Next
            Return filters
        Catch ex As Exception
            Throw New Exception(String.Format("GetGridFilters: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Puts back on each grid item the filter GetGridFilters read.
    ''' </summary>
    Private Sub SetGridFilters(State As Hashtable)
        Try
            For Each entry As DictionaryEntry In State
                ' Entries whose name no longer matches a grid are skipped.
                Dim grid = TryCast(StandartDashboardViewer.GetUnderlyingControl(entry.Key.ToString), DevExpress.XtraGrid.GridControl)
                If grid IsNot Nothing Then CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ActiveFilterString = CStr(entry.Value)
            Next
        Catch ex As Exception
            Throw New Exception(String.Format("SetGridFilters: {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Puts back the axis ranges GetChartStatus read, under the same keys, on the charts that
    ''' hold them.
    ''' </summary>
    Private Sub SetStateCharts(State As Hashtable)
        Try
            For Each item In StandartDashboardViewer.Dashboard.Items
                Dim ComponetName = item.ComponentName
                ' The X minimum key stands for all four keys of a chart, so a chart with no saved
                ' state, such as one added by the reload, is left as the reload drew it.
                If Not ComponetName.Contains("chart") OrElse Not State.ContainsKey(ComponetName & "AxisXMinValue") Then Continue For
                Dim chartControl = CType(StandartDashboardViewer.GetUnderlyingControl(ComponetName), DevExpress.XtraCharts.ChartControl)
                Dim diagram = CType(chartControl.Diagram, DevExpress.XtraCharts.XYDiagram)
                diagram.AxisX.VisualRange.MinValue = State(ComponetName & "AxisXMinValue")
                diagram.AxisX.VisualRange.MaxValue = State(ComponetName & "AxisXMaxValue")
                diagram.AxisY.VisualRange.MinValue = State(ComponetName & "AxisYMinValue")
                diagram.AxisY.VisualRange.MaxValue = State(ComponetName & "AxisYMaxValue")
            Next
        Catch ex As Exception
            Throw New Exception(String.Format("SetStateCharts: {0}", ex.Message))
        End Try
    End Sub

    Public Sub SetProgramMessage(Message As String)

    End Sub

    Private Sub DockPanel1_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Builds the docked process panels. The handler is attached to a new CLS_ProcessButtons on
    ''' each call. When no data comes back, it uses an empty group list and the saved layout for
    ''' this control. The two default buttons are appended before the controls are created, so they
    ''' are offered even without stored processes.
    ''' </summary>
    Public Sub LoadProcessButtons()
        Try

            Dim ProcessButtons As New CLS_ProcessButtons
            AddHandler ProcessButtons.OnProcessButtonClick, AddressOf ProcessButtons_OnProcessButtonClick

            'Se carga toda la data de los process buttons
            Dim pbtnData = ProcessButtons.LoadProcessButtonsData(CLS_ButtonInfo.eProgramName.xEBD460010,
                                                                 CLS_ButtonInfo.eSectionProgramName.Dashboards,
                                                                 Me.m_DashboardInfo.Id,
                                                                 Nothing,
                                                                 Me.Name,
                                                                 "ProcessButtonsDockManager",
                                                                 Me.IntegratorKey)

            If pbtnData Is Nothing Then
                pbtnData = New CLS_ProcessButtons.ProcessButtonsData
                pbtnData.ProcessGroups = New List(Of CLS_ButtonsGroup_Info)
                pbtnData.LayoutXml = CLS_ControlsLayouts.GetLayoutXml(Me.Name, "ProcessButtonsDockManager",
                                                                          Me.IntegratorKey)
            End If

            ' Processes and Imagenes are properties passed ByRef, so VB writes any newly created
            ' list or table back into pbtnData.
            CreateButtonsDefault(pbtnData.Processes, pbtnData.Imagenes)
            Dim lstDockPanels = ProcessButtons.CreateProcessControls(pbtnData.Processes, pbtnData.ProcessGroups,
                                                                        pbtnData.ItemPermissions, pbtnData.Imagenes)

            If lstDockPanels IsNot Nothing AndAlso lstDockPanels.Count > 0 Then
                ' Panels are added only when at least one was created, together with the saved
                ' layout.
                ProcessButtons.AddProcessPanels(Me.ProcessButtonsDockManager, lstDockPanels, pbtnData.LayoutXml)
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("LoadAdditionalProcess: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Appends the refresh ("DashActualizar") and email ("DashEmail") buttons marked IsDefault,
    ''' whose codes ProcessButtons_OnProcessButtonClick dispatches on. A table that already holds
    ''' either code makes Imagenes.Add throw, so a second call on the same table fails.
    ''' </summary>
    Public Sub CreateButtonsDefault(ByRef Processes As List(Of CLS_ButtonInfo), ByRef Imagenes As Hashtable)
        Try
            If Processes Is Nothing Then
                Processes = New List(Of CLS_ButtonInfo)
            End If
            If Imagenes Is Nothing Then
                Imagenes = New Hashtable
            End If

            Dim gridProcess As New CLS_ButtonInfo

            'Actualizar el panel
            gridProcess.Code = "DashActualizar"
            gridProcess.MinetraOptionType = CLS_OptionTypeInfo.eMinetraElement.MinetraElement_None
            gridProcess.Description = "Actualizar DashBoard"
            gridProcess.ProcessType = CLS_ButtonInfo.eType.Minetra
            gridProcess.Prompt = "Actualizar DashBoard"
            gridProcess.Enabled = True
            gridProcess.IsDefault = True
            Processes.Add(gridProcess)
            Imagenes.Add(gridProcess.Code, DevExpress.Images.ImageResourceCache.Default.GetImage("images/scheduling/recurrence_32x32.png"))

            ' A new instance, so the email button does not overwrite the refresh button already in
            ' the list.
            gridProcess = New CLS_ButtonInfo

            'Enviar por correo
            gridProcess.Code = "DashEmail"
            gridProcess.MinetraOptionType = CLS_OptionTypeInfo.eMinetraElement.MinetraElement_None
            gridProcess.Description = "Enviar por Email"
            gridProcess.ProcessType = CLS_ButtonInfo.eType.Minetra
            gridProcess.Prompt = "Enviar por Email"
            gridProcess.Enabled = True
            gridProcess.IsDefault = True
            Processes.Add(gridProcess)
            Imagenes.Add(gridProcess.Code, DevExpress.Images.ImageResourceCache.Default.GetImage("images/mail/attach_32x32.png"))
        Catch ex As Exception
            Throw New Exception(String.Format("CreateButtonsDefault: {0}", ex.Message))
        End Try

    End Sub
    ''' <summary>
    ''' Async Sub, so exceptions are caught here because nothing awaits this handler. The timer is
    ''' stopped first so no tick runs while ReloadDataAsync is awaited. It is restarted only after
    ''' the grid filters and chart ranges have been put back, or after an error once its message is
    ''' closed, the countdown then starting over.
    ''' </summary>
    Private Async Sub ReloadDataTimer_Tick(sender As Object, e As EventArgs) Handles ReloadDataTimer.Tick
        Try
            Me.ReloadDataTimer.Stop()
            ' Counts down and shows the time left as minutes and seconds. With ReloadInterval 90,
            ' the first tick shows "01:29", and the reload runs on the 90th tick.
            Me.secondsToReload -= 1
            Me.SetProgramMessage(String.Format("Actualizando en {0}", TimeSpan.FromSeconds(Me.secondsToReload).ToString("mm\:ss")))
            If Me.secondsToReload = 0 Then
                Dim gridFilterValuesState = Me.GetGridFilters()
                Dim chartState = Me.GetChartStatus()
                Await Me.StandartDashboardViewer.ReloadDataAsync()
                Me.SetGridFilters(gridFilterValuesState)
                Me.SetStateCharts(chartState)
                ' The countdown restarts from ReloadInterval only after a reload has finished, so
                ' slow reloads push the next one back.
                Me.secondsToReload = Me.DashboardInfo.ReloadInterval
            End If
            Me.ReloadDataTimer.Start()
        Catch ex As Exception
            MessageBox.Show(String.Format("ReloadDataTimer_Tick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.secondsToReload = Me.DashboardInfo.ReloadInterval
            Me.ReloadDataTimer.Start()
        End Try
    End Sub

#End Region 'Methods Private
End Class
End Namespace
