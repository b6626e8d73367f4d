' Hosts a Crystal Reports viewer that shows a report loaded from an RPT file and adds its own
' buttons for refresh, e-mail, print and export to Excel, Word and PDF. Callers set SessionId,
' call LoadReportData to build ReportDoc from a parameter table, then call
' LoadCrystalReportViewer, which binds the viewer to that document and puts it in ClientPanel.
' Refresh rebuilds the parameter table from BookDocRow through the field relations and swaps in a
' newly loaded document. Every handler shares bEnableEvents as a busy flag, so a click that
' arrives while another handler is running is ignored.
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.EVRERA.GLOBAL
Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorPage_Info

Namespace eBOOK.Controls
Public Class CTRL_CrystalReportViewer

#Region "   Members/Events/Enums    "
    Private ReportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Busy flag shared by the handlers: each one clears it on entry and sets it again in its
    ''' Finally block, so a second click during a long print or export does nothing.
    ''' </summary>
    Private bEnableEvents As Boolean = True
    ''' <summary>
    ''' Lets the activation handler do its work once; it is cleared on the first call.
    ''' </summary>
    Private bStart As Boolean = True
    ''' <summary>
    ''' Parameter table for the current document: set by LoadReportData and replaced on each
    ''' refresh.
    ''' </summary>
    Private Answers As Hashtable
    ''' <summary>
    ''' Source row whose columns supply the parameter values when the report is refreshed.
    ''' </summary>
    Private BookDocRow As DataRow
    ''' <summary>
    ''' Each entry pairs a column name in BookDocRow (ParentFieldName) with the report field name
    ''' (FieldName) that receives its value.
    ''' </summary>
    Private Integrator_FieldsRelations As List(Of CLS_FieldRelation_Info)

    ''' <summary>
    ''' Raised by refresh before any value is read from BookDocRow, so any handler that writes to
    ''' the row does so before the read.
    ''' </summary>
    Public Event SetValuesToBinding()
#End Region

#Region "   Public Properties   "
    Private m_ReportInfo As CLS_ReportInfo
    Public Property Reportinfo() As CLS_ReportInfo
        Get
            Return m_ReportInfo
        End Get
        Set(ByVal value As CLS_ReportInfo)
            m_ReportInfo = value
        End Set
    End Property

    Private m_ReportAnswers As ArrayList
    Public Property ReportAnswers() As ArrayList
        Get
            Return m_ReportAnswers
        End Get
        Set(ByVal value As ArrayList)
            m_ReportAnswers = value
        End Set
    End Property

    Private m_RPTFilePath As String
    Public Property RPTFilePath() As String
        Get
            Return m_RPTFilePath
        End Get
        Set(ByVal value As String)
            m_RPTFilePath = value
        End Set
    End Property

    Private m_SessionId As Integer
    ''' <summary>
    ''' Values of 0 or less make GetSessionVariables skip the session lookup.
    ''' </summary>
    Public Property SessionId() As Integer
        Get
            Return m_SessionId
        End Get
        Set(ByVal value As Integer)
            m_SessionId = value
        End Set
    End Property

    Public Property DestinationEmail As String

    Public Property EmailSubject As String

#End Region

#Region "   Constructors    "
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Sets everything refresh needs; the parameterless constructor leaves the path, row and
    ''' relations as Nothing.
    ''' </summary>
    Public Sub New(ReportInfo As CLS_ReportInfo, RPTPath As String, BookDocRow As DataRow, FieldsRelations As List(Of CLS_FieldRelation_Info))
        InitializeComponent()
        m_ReportInfo = ReportInfo
        Me.RPTFilePath = RPTPath
        Me.BookDocRow = BookDocRow
        Me.Integrator_FieldsRelations = FieldsRelations
    End Sub

#End Region

#Region "   Public Methods  "
    ''' <summary>
    ''' Must run before LoadCrystalReportViewer, which binds the viewer to the ReportDoc built here;
    ''' Reportinfo must already be set, since its Name becomes the title.
    ''' </summary>
    Public Sub LoadReportData(ReportAnswers As Hashtable)
        Me.Answers = ReportAnswers
        Me.Text = Reportinfo.Name.Trim.ToUpper
        ReportDoc = CLS_ReportBAL.LoadRPT(RPTFilePath, ReportAnswers, CONFIG.SystemConnectionString)
        GetSessionVariables()
    End Sub

    ''' <summary>
    ''' Creates the viewer, binds it to the current ReportDoc and adds the custom buttons at the
    ''' front of the viewer's own toolbar. The built-in refresh and parameter panel are turned off,
    ''' so refreshing goes only through the handler here.
    ''' </summary>
    Public Sub LoadCrystalReportViewer()
        ReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.ReportViewer.ActiveViewIndex = -1
        Me.ReportViewer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ReportViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReportViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportViewer.EnableRefresh = False
        Me.ReportViewer.Location = New System.Drawing.Point(0, 0)
        Me.ReportViewer.Name = "ReportViewer"
        Me.ReportViewer.ShowGroupTreeButton = False
        Me.ReportViewer.ShowLogo = False
        Me.ReportViewer.ShowParameterPanelButton = False
        Me.ReportViewer.ShowRefreshButton = False
        ' Dock Fill below sizes the viewer to ClientPanel, so this size only holds until layout
        ' runs.
        Me.ReportViewer.Size = New System.Drawing.Size(782, 414)
        Me.ReportViewer.TabIndex = 0
        Me.ReportViewer.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None

        ReportViewer.ReportSource = ReportDoc

        ' Matches the exact ToolStrip type only, so a subclass of ToolStrip is not picked up; only
        ' the first match gets the buttons.
        Dim ToolStrips = (From x As Control In ReportViewer.Controls
                      Where x.GetType() Is GetType(ToolStrip)
                      Select x).ToList
        ' With no toolbar found, the viewer is still added but has no custom buttons.
        If ToolStrips.Any Then
            Dim Toolbar As ToolStrip = DirectCast(ToolStrips.First(), ToolStrip)

            'Add Button
            Dim RefreshToolStripButton = New System.Windows.Forms.ToolStripButton("", DevExpress.Images.ImageResourceCache.Default.GetImage("images/scheduling/recurrence_16x16.png"), AddressOf Me.RefreshToolStripButton_Click)
            RefreshToolStripButton.ToolTipText = "Actualizar reporte"
            ' The buttons take indices 0 to 6 in order, so the viewer's own items move to the
            ' right, after the new buttons.
            Toolbar.Items.Insert(0, RefreshToolStripButton)

            Dim SendEmailToolStripButton = New System.Windows.Forms.ToolStripButton("", DevExpress.Images.ImageResourceCache.Default.GetImage("images/mail/mail_16x16.png"), AddressOf Me.SendEmailToolStripButton_Click)
            SendEmailToolStripButton.ToolTipText = "Enviar por email"
            Toolbar.Items.Insert(1, SendEmailToolStripButton)
            Toolbar.Items.Insert(2, New System.Windows.Forms.ToolStripSeparator)
            ' Print and the three exports follow the separator, each calling its handler.
            Toolbar.Items.Insert(3, New ToolStripButton("", DevExpress.Images.ImageResourceCache.Default.GetImage("images/print/print_16x16.png"), Sub(s, a) PrintBarButtonItem_ItemClick(s, Nothing)) With {.ToolTipText = "Imprimir"})
            Toolbar.Items.Insert(4, New ToolStripButton("", DevExpress.Images.ImageResourceCache.Default.GetImage("images/export/exporttoxls_16x16.png"), Sub(s, a) ExportExcelBarButtonItem_ItemClick(s, Nothing)) With {.ToolTipText = "Exportar a Excel"})
            Toolbar.Items.Insert(5, New ToolStripButton("", DevExpress.Images.ImageResourceCache.Default.GetImage("images/export/exporttodoc_16x16.png"), Sub(s, a) ExportWordBarButtonItem_ItemClick(s, Nothing)) With {.ToolTipText = "Exportar a Word"})
            Toolbar.Items.Insert(6, New ToolStripButton("", DevExpress.Images.ImageResourceCache.Default.GetImage("images/export/exporttopdf_16x16.png"), Sub(s, a) ExportPDFBarButtonItem_ItemClick(s, Nothing)) With {.ToolTipText = "Exportar a PDF"})

        End If
        ClientPanel.Controls.Add(ReportViewer)
    End Sub
#End Region

#Region "   Form Events Methods "
    ''' <summary>
    ''' On its first call only, sets the title to the assembly name and reloads the session
    ''' variables, showing any error in a message box.
    ''' </summary>
    Private Sub RR110012_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        If bStart Then
            bStart = False
            If bEnableEvents Then
                Try
                    bEnableEvents = False

                    Cursor = Cursors.WaitCursor

                    Me.Text = My.Resources.AssemblyName
                    GetSessionVariables()

                Catch ex As Exception
                    MessageBox.Show(String.Format("RR110012_Activated: {0}", ex.Message))
                Finally
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

#End Region

#Region "   Barbuttons Events   "
    ''' <summary>
    ''' Rebuilds the parameters from BookDocRow and reloads the report. Nothing is done when
    ''' Reportinfo is Nothing.
    ''' </summary>
    Private Sub RefreshBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If bEnableEvents Then
            bEnableEvents = False

            Cursor = Cursors.WaitCursor
            Try
                If Reportinfo IsNot Nothing Then
                    ' Focus moves to the panel before the event is raised and before the row is
                    ' read.
                    ClientPanel.Focus()
                    RaiseEvent SetValuesToBinding()

                    Answers = New Hashtable

                    For Each rel In Integrator_FieldsRelations
                        ' A column missing from the row gives Nothing and stops the refresh with
                        ' an error naming that field; a column that holds DBNull is passed on as
                        ' DBNull.
                        Dim value = If(BookDocRow.Table.Columns.Contains(rel.ParentFieldName), BookDocRow(rel.ParentFieldName), Nothing)
                        If value Is Nothing Then
                            Throw New Exception(String.Format("No se encontró el campo padre relacional [{0}].", rel.ParentFieldName))
                        End If
                        ' Hashtable.Add throws on a duplicate key, so two relations with the same
                        ' FieldName make the refresh fail with a message box.
                        Answers.Add(rel.FieldName, If(value, DBNull.Value))
                    Next

                    ' The replaced document is closed once the viewer shows the new one, which
                    ' releases its print job.
                    Dim previousDoc = ReportDoc
                    ' ReportDoc is replaced only after LoadRPT returns, so if loading fails the
                    ' viewer keeps showing the old document.
                    ReportDoc = CLS_ReportBAL.LoadRPT(RPTFilePath, Answers, CONFIG.SystemConnectionString)
                    ReportViewer.ReportSource = ReportDoc
                    ReportViewer.Refresh()
                    previousDoc?.Close()
                    previousDoc?.Dispose()

                End If
            Catch ex As Exception
                MessageBox.Show(String.Format("RefreshBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends the report shown in the viewer to the printer through the viewer's own print call.
    ''' </summary>
    Private Sub PrintBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Try
                ReportViewer.PrintReport()
            Catch ex As Exception
                MessageBox.Show(String.Format("PrintBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The export helper catches its own errors and opens the file itself, so this handler only
    ''' prepares the path.
    ''' </summary>
    Private Sub ExportExcelBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Try
                Dim TempPath As String = Path.Combine(Environment.CurrentDirectory, "Temp")
                If (Not Directory.Exists(TempPath)) Then
                    Directory.CreateDirectory(TempPath)
                End If
                ' The timestamp has 14 digits (year, month, day, hour, minute, second), so two
                ' exports in the same second get the same name and write to the same file.
                Dim TempFileFullName As String = Path.Combine(Environment.CurrentDirectory, String.Format("Temp\Report{0}.xls", Format(Now(), "yyyyMMddHHmmss")))

                ExportReportToExcel(ExportFormatType.Excel, TempFileFullName)
            Catch ex As Exception
                MessageBox.Show(String.Format("ExportExcelBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ExportWordBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Try
                Dim TempPath As String = Path.Combine(Environment.CurrentDirectory, "Temp")
                If (Not Directory.Exists(TempPath)) Then
                    Directory.CreateDirectory(TempPath)
                End If
                Dim TempFileFullName As String = Path.Combine(Environment.CurrentDirectory, String.Format("Temp\Report{0}.doc", Format(Now(), "yyyyMMddHHmmss")))
                ' Word and the e-mail PDF share this helper; it throws, so a failed export skips
                ' the Process.Start below.
                ExportReport(ExportFormatType.WordForWindows, TempFileFullName)
                ' Opens the exported file with the program the system has for that extension.
                System.Diagnostics.Process.Start(TempFileFullName)
            Catch ex As Exception
                MessageBox.Show(String.Format("ExportWordBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ExportPDFBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Try
                Dim TempPath As String = Path.Combine(Environment.CurrentDirectory, "Temp")
                If (Not Directory.Exists(TempPath)) Then
                    Directory.CreateDirectory(TempPath)
                End If
                Dim TempFileFullName As String = Path.Combine(Environment.CurrentDirectory, String.Format("Temp\Report{0}.pdf", Format(Now(), "yyyyMMddHHmmss")))
                ' Throws on failure, so the file is opened only after a successful export.
                ExportReportPDF(TempFileFullName)
                System.Diagnostics.Process.Start(TempFileFullName)
            Catch ex As Exception
                MessageBox.Show(String.Format("ExportPDFBarButtonItem_ItemClick: {0}", ex.Message))
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Exports the report to a timestamped PDF and opens a modal dialog with that file, the
    ''' help-mail id and SessionId. Unlike the other handlers it does not set a wait cursor, but it
    ''' still resets the cursor in Finally.
    ''' </summary>
    Private Sub SendByMailBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If bEnableEvents Then
            bEnableEvents = False
            Try
                SetProgramMessage("Enviando el reporte por correo electrónico...")

                Dim IdMailHelp As Integer = 0
                ' IdMailHelp stays 0 when there is no Reportinfo.
                If Me.Reportinfo IsNot Nothing Then IdMailHelp = Me.Reportinfo.IdMailHelp

                Dim TempPath As String = Path.Combine(Environment.CurrentDirectory, "Temp")
                If (Not Directory.Exists(TempPath)) Then
                    Directory.CreateDirectory(TempPath)
                End If
                Dim TempFileFullName As String = Path.Combine(Environment.CurrentDirectory, String.Format("Temp\Report{0}.pdf", Format(Now(), "yyyyMMddHHmmss")))

                ExportReport(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, TempFileFullName)

                ' Using disposes the dialog after ShowDialog returns.
                Using frm As New RR120010
                    frm.FileName = TempFileFullName
                    frm.IdHelpMail = IdMailHelp
                    frm.SessionId = SessionId
                    frm.ShowDialog()
                End Using

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Toolbar click routed to the refresh handler; the item-click arguments are Nothing because
    ''' the handler does not use them.
    ''' </summary>
    Private Sub RefreshToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshBarButtonItem_ItemClick(sender, Nothing)
    End Sub

    Private Sub SendEmailToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendByMailBarButtonItem_ItemClick(sender, Nothing)
    End Sub

#Region "   Private Methods "
    ''' <summary>
    ''' Exports ReportDoc to disk in the given format with Excel options, then opens the file.
    ''' Errors are shown here and not passed on, so the caller's catch never sees them.
    ''' </summary>
    Private Sub ExportReportToExcel(ByVal ExportFormat As ExportFormatType, ByVal FileName As String)
        Try
            ' Create and initialize the properties
            Dim RPT_ExcelFormatOptions As New ExcelFormatOptions
            ' False sizes the columns from the report layout rather than one fixed width.
            RPT_ExcelFormatOptions.ExcelUseConstantColumnWidth = False


            Dim RPT_Diskfileoptions As New DiskFileDestinationOptions
            RPT_Diskfileoptions.DiskFileName = FileName


            With ReportDoc
                .ExportOptions.ExportDestinationType = ExportDestinationType.DiskFile
                .ExportOptions.ExportFormatType = ExportFormat
                .ExportOptions.FormatOptions = RPT_ExcelFormatOptions
                .ExportOptions.DestinationOptions = RPT_Diskfileoptions

                .Export()
            End With
            RPT_ExcelFormatOptions = Nothing
            RPT_Diskfileoptions = Nothing
            System.Diagnostics.Process.Start(FileName)
        Catch ex As Exception
            MessageBox.Show(String.Format("ExportReportToExcel: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Errors are thrown to the calling handler, which shows them and stops there.
    ''' </summary>
    Private Sub ExportReport(ByVal ExportFormat As ExportFormatType, ByVal FileName As String)
        Try
            ' Create and initialize the properties
            Dim RPT_Diskfileoptions As New DiskFileDestinationOptions
            RPT_Diskfileoptions.DiskFileName = FileName

            With ReportDoc
                .ExportOptions.ExportDestinationType = ExportDestinationType.DiskFile
                ' PdfRtfWordFormatOptions are used whatever ExportFormat is, which covers both the
                ' Word export and the PDF made for e-mail.
                Dim RPT_WordFormatOptions As New CrystalDecisions.Shared.PdfRtfWordFormatOptions
                .ExportOptions.FormatOptions = RPT_WordFormatOptions
                .ExportOptions.ExportFormatType = ExportFormat
                .ExportOptions.DestinationOptions = RPT_Diskfileoptions
                .Export()
            End With
            RPT_Diskfileoptions = Nothing
        Catch ex As Exception
            ' The message is prefixed ExportReportToWord whatever format was asked for, including
            ' the e-mail PDF.
            Throw New Exception(String.Format("ExportReportToWord: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Errors are thrown to the calling handler, which shows them and opens no file.
    ''' </summary>
    Private Sub ExportReportPDF(ByVal FileName As String)
        Try
            ' Create and initialize the properties
            Dim RPT_Diskfileoptions As New DiskFileDestinationOptions
            RPT_Diskfileoptions.DiskFileName = FileName

            With ReportDoc
                .ExportOptions.ExportDestinationType = ExportDestinationType.DiskFile

                .ExportOptions.ExportFormatType = ExportFormatType.WordForWindows

                .ExportOptions.ExportFormatOptions = New CrystalDecisions.Shared.PdfRtfWordFormatOptions

                ' This assignment sets the format the export uses: PDF.
                .ExportOptions.ExportFormatType = ExportFormatType.PortableDocFormat
                .ExportOptions.DestinationOptions = RPT_Diskfileoptions
                .Export()
            End With
            RPT_Diskfileoptions = Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("ExportReportPDF: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Loads DestinationEmail and EmailSubject from the session variables when SessionId is
    ''' positive, overwriting any earlier values with whatever getVar returns. The found flag is
    ''' shared by both reads and never checked, and the result is always True.
    ''' </summary>
    Public Function GetSessionVariables() As Boolean
        If SessionId > 0 Then
            Dim SESS_VARS As New CLS_SESS_VARS(Me.SessionId)
            Dim bFound As Boolean = False

            DestinationEmail = SESS_VARS.getVar("EMAIL_FIELD", bFound)
            EmailSubject = SESS_VARS.getVar("EMAIL_SUBJECT", bFound)

        End If

        Return True 'No cortar la ejecución si no se encuentran las variables de sesión.

    End Function

    Public Sub SetProgramMessage(ByVal Message As String)
    End Sub
#End Region

End Class
End Namespace
