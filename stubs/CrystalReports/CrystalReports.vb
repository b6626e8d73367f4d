' Stand-in for the Crystal Reports engine and WinForms viewer, written for LORVAVEX from its callers
' (001 eBOOK/Controls/CTRL_CrystalReportViewer and CoreFoundation's CLS_ReportBAL.LoadRPT). It renders
' nothing: a ReportDocument keeps the loaded .rpt path and its parameter values until Close; Export
' writes a plain text file at DiskFileName naming the report and those values; the viewer is a control
' holding a ToolStrip and a text of the report; PrintReport records the job in
' StandInPrinter.PrintedJobs.
Imports System.IO
Imports System.Windows.Forms
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.Shared
    Public Enum ExportFormatType
        NoFormat
        WordForWindows
        Excel
        PortableDocFormat
    End Enum

    Public Enum ExportDestinationType
        NoDestination
        DiskFile
    End Enum

    Public Class ExcelFormatOptions
        Public Property ExcelUseConstantColumnWidth As Boolean = True
    End Class

    Public Class PdfRtfWordFormatOptions
    End Class

    Public Class DiskFileDestinationOptions
        Public Property DiskFileName As String
    End Class

    Public Class ExportOptions
        Public Property ExportDestinationType As ExportDestinationType
        Public Property ExportFormatType As ExportFormatType
        Public Property DestinationOptions As Object
        Public Property FormatOptions As Object
        ''' <summary>The same setting as FormatOptions.</summary>
        Public Property ExportFormatOptions As Object
            Get
                Return FormatOptions
            End Get
            Set(value As Object)
                FormatOptions = value
            End Set
        End Property
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property ExportOptions As New ExportOptions
        ''' <summary>Path of the loaded .rpt; Nothing until Load.</summary>
        Public ReadOnly Property FileName As String
        Public ReadOnly Property LogOn As String()

        ''' <summary>The report's name: the file name of the loaded .rpt.</summary>
        Public ReadOnly Property Name As String
            Get
                Return If(FileName Is Nothing, Nothing, Path.GetFileName(FileName))
            End Get
        End Property

        Public Sub Load(ByVal filename As String)
            If Not File.Exists(filename) Then Throw New IOException("Load report failed: " & filename)
            _FileName = filename
            Values.Clear()
        End Sub

        ''' <summary>Closes the report: it holds none until loaded again.</summary>
        Public Sub Close()
            _FileName = Nothing
            Values.Clear()
        End Sub

        Public Sub SetParameterValue(ByVal name As String, ByVal value As Object)
            Values(name) = value
        End Sub

        Public Sub SetDatabaseLogon(ByVal user As String, ByVal password As String, ByVal server As String, ByVal database As String)
            _LogOn = {user, password, server, database}
        End Sub

        ''' <summary>The report's name and its parameter values, one "name=value" a line.</summary>
        Public Function Describe() As String
            If FileName Is Nothing Then Throw New InvalidOperationException("Load report failed: no report loaded.")
            Dim text As String = "Report: " & Name & vbCrLf
            For Each kv In Values
                text &= kv.Key & "=" & Convert.ToString(kv.Value, Globalization.CultureInfo.InvariantCulture) & vbCrLf
            Next
            Return text
        End Function

        Public Sub Export()
            Dim dest = TryCast(ExportOptions.DestinationOptions, DiskFileDestinationOptions)
            If ExportOptions.ExportDestinationType <> ExportDestinationType.DiskFile OrElse dest Is Nothing OrElse String.IsNullOrEmpty(dest.DiskFileName) Then
                Throw New InvalidOperationException("Export: a disk file destination is required.")
            End If
            If ExportOptions.ExportFormatType = ExportFormatType.NoFormat Then Throw New InvalidOperationException("Export: no format.")
            File.WriteAllText(dest.DiskFileName, "Format: " & ExportOptions.ExportFormatType.ToString() & vbCrLf & Describe())
        End Sub
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    Public Enum ToolPanelViewType
        None
        GroupTree
        ParameterPanel
    End Enum

    ''' <summary>The stand-in's printer: every printed report's name, in order.</summary>
    Public Class StandInPrinter
        Public Shared ReadOnly PrintedJobs As New List(Of String)
    End Class

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Top}
        Private ReadOnly Page As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill}
        Private m_ReportSource As Object

        Public Property ActiveViewIndex As Integer
        Public Property EnableRefresh As Boolean = True
        Public Property ShowGroupTreeButton As Boolean = True
        Public Property ShowLogo As Boolean = True
        Public Property ShowParameterPanelButton As Boolean = True
        Public Property ShowRefreshButton As Boolean = True
        Public Property ToolPanelView As ToolPanelViewType = ToolPanelViewType.GroupTree

        Public Sub New()
            Controls.Add(Page)
            Controls.Add(Strip)
        End Sub

        Public Property ReportSource As Object
            Get
                Return m_ReportSource
            End Get
            Set(value As Object)
                m_ReportSource = value
                Refresh()
            End Set
        End Property

        Public Overrides Sub Refresh()
            Dim doc = TryCast(m_ReportSource, CrystalReports.Engine.ReportDocument)
            Page.Text = If(doc Is Nothing OrElse doc.FileName Is Nothing, "", doc.Describe())
            MyBase.Refresh()
        End Sub

        Public Sub PrintReport()
            Dim doc = TryCast(m_ReportSource, CrystalReports.Engine.ReportDocument)
            If doc Is Nothing OrElse doc.FileName Is Nothing Then Throw New InvalidOperationException("PrintReport: no report loaded.")
            SyncLock StandInPrinter.PrintedJobs
                StandInPrinter.PrintedJobs.Add(doc.Name)
            End SyncLock
        End Sub
    End Class
End Namespace
