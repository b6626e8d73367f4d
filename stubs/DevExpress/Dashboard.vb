' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.DashboardWin / DashboardCommon / DataAccess — the dashboard viewer is a
' plain stand-in for a renderer. It reads the dashboard XML:
'   <Dashboard>
'     <DataSources>
'       <SqlDataSource ComponentName="ds1">
'         <Connection Name="c1" Server="..." Database="..." UserName="..." Password="..." />
'         <Query Name="Q1">
'           <Parameter Name="P1" Type="System.Double">value</Parameter>
'           <Sql>select ... where x = @P1</Sql>
'         </Query>
'         <ConnectionOptions CommandTimeout="900" />
'       </SqlDataSource>
'     </DataSources>
'     <Items>
'       <Grid ComponentName="gridDashboardItem1" Name="..." DataSource="ds1" DataMember="Q1" />
'       <Chart ComponentName="chartDashboardItem1" DataSource="ds1" DataMember="Q1" />
'     </Items>
'   </Dashboard>
' raises ConfigureDataConnection for each SQL data source, runs its queries through a SqlConnection
' built from the MsSqlConnectionParameters (a System.Double parameter is the Base64 of its 8 bytes,
' a System.DateTime one its ticks, others their text), keeps the tables, shows each item (a chart
' item — element Chart or a component name holding "chart" — as a ChartControl, any other as a
' GridControl) and raises DashboardLoaded. Clicking an item (or PerformItemClick) raises
' DashboardItemClick with that item's rows.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports DevExpress.DashboardCommon
Imports DevExpress.DataAccess.ConnectionParameters
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid

Namespace DevExpress.DataAccess.ConnectionParameters

    Public Enum MsSqlAuthorizationType
        Windows
        SqlServer
    End Enum

    Public Class ConnectionParametersBase
    End Class

    Public Class MsSqlConnectionParameters
        Inherits ConnectionParametersBase

        Public Property ServerName As String
        Public Property DatabaseName As String
        Public Property UserName As String
        Public Property Password As String
        Public Property AuthorizationType As MsSqlAuthorizationType

        Friend Function ToConnectionString() As String
            Dim builder As New SqlConnectionStringBuilder With {.DataSource = If(ServerName, ""), .InitialCatalog = If(DatabaseName, "")}
            If AuthorizationType = MsSqlAuthorizationType.Windows Then
                builder.IntegratedSecurity = True
            Else
                builder.UserID = If(UserName, "")
                builder.Password = If(Password, "")
            End If
            Return builder.ConnectionString
        End Function
    End Class

End Namespace

Namespace DevExpress.DashboardCommon

    Public Enum DashboardExportFormat
        Pdf
        Image
        Excel
    End Enum

    Public Class DashboardItem
        Public Property ComponentName As String
        Public Property Name As String
        Friend DataSource, DataMember, Kind As String
    End Class

    Public Class DashboardItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of DashboardItem)
    End Class

    Public Class Dashboard
        Public ReadOnly Property Items As New DashboardItemCollection
    End Class

    ''' <summary>The rows under a dashboard item.</summary>
    Public Class DashboardUnderlyingDataSet
        Private ReadOnly table As DataTable

        Friend Sub New(table As DataTable)
            Me.table = table
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return If(table Is Nothing, 0, table.Rows.Count)
            End Get
        End Property

        ''' <summary>The value in that row and column; Nothing for a missing row or column and for a
        ''' null value.</summary>
        Public Function GetValue(rowIndex As Integer, columnName As String) As Object
            If table Is Nothing OrElse rowIndex < 0 OrElse rowIndex >= table.Rows.Count OrElse Not table.Columns.Contains(columnName) Then Return Nothing
            Dim value = table.Rows(rowIndex)(columnName)
            Return If(TypeOf value Is DBNull, Nothing, value)
        End Function
    End Class

    Public Class DashboardConfigureDataConnectionEventArgs
        Inherits EventArgs

        Friend Sub New(connectionName As String, dataSourceName As String, parameters As ConnectionParametersBase)
            Me.ConnectionName = connectionName
            Me.DataSourceName = dataSourceName
            ConnectionParameters = parameters
        End Sub

        Public ReadOnly Property ConnectionName As String
        Public ReadOnly Property DataSourceName As String
        Public Property ConnectionParameters As ConnectionParametersBase
    End Class

    Public Class DashboardConnectionErrorEventArgs
        Inherits EventArgs

        Friend Sub New(dataSourceName As String, exception As Exception)
            Me.DataSourceName = dataSourceName
            Me.Exception = exception
        End Sub

        Public ReadOnly Property DataSourceName As String
        Public ReadOnly Property Exception As Exception
        Public Property Handled As Boolean
    End Class

End Namespace

Namespace DevExpress.DashboardWin

    Public Class DashboardLoadedEventArgs
        Inherits EventArgs

        Friend Sub New(dashboard As Dashboard)
            Me.Dashboard = dashboard
        End Sub

        Public ReadOnly Property Dashboard As Dashboard
    End Class

    Public Class DashboardItemMouseActionEventArgs
        Inherits EventArgs

        Private ReadOnly table As DataTable

        Friend Sub New(itemName As String, table As DataTable)
            DashboardItemName = itemName
            Me.table = table
        End Sub

        Public ReadOnly Property DashboardItemName As String

        Public Function GetUnderlyingData() As DashboardUnderlyingDataSet
            Return New DashboardUnderlyingDataSet(table)
        End Function
    End Class

    Public Class DashboardViewer
        Inherits Control
        Implements ISupportInitialize

        Private Class SqlSource
            Public Name As String
            Public ConnectionString As String
            Public Timeout As Integer = 30
            Public Queries As New List(Of XElement)
            Public Tables As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
        End Class

        Private ReadOnly panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Private ReadOnly sources As New List(Of SqlSource)
        Private ReadOnly shownItems As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)

        Public Event ConfigureDataConnection As EventHandler(Of DashboardConfigureDataConnectionEventArgs)
        Public Event ConnectionError As EventHandler(Of DashboardConnectionErrorEventArgs)
        Public Event DashboardLoaded As EventHandler(Of DashboardLoadedEventArgs)
        Public Event DashboardItemClick As EventHandler(Of DashboardItemMouseActionEventArgs)

        Public Sub New()
            Controls.Add(panel)
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property AsyncMode As Boolean
        Public Property UseNeutralFilterMode As Boolean
        Public ReadOnly Property Dashboard As Dashboard

        Private Shared Function Attr(element As XElement, name As String) As String
            Return element?.Attribute(name)?.Value
        End Function

        Public Sub LoadDashboard(stream As Stream)
            Dim root = XDocument.Load(stream).Root
            sources.Clear()
            For Each ds In If(root.Element("DataSources")?.Elements("SqlDataSource"), Enumerable.Empty(Of XElement))
                Dim source As New SqlSource With {.Name = If(Attr(ds, "ComponentName"), Attr(ds, "Name"))}
                Dim conn = ds.Element("Connection")
                Dim parameters As New MsSqlConnectionParameters With {
                    .ServerName = Attr(conn, "Server"), .DatabaseName = Attr(conn, "Database"),
                    .UserName = Attr(conn, "UserName"), .Password = Attr(conn, "Password"),
                    .AuthorizationType = If(String.IsNullOrEmpty(Attr(conn, "UserName")), MsSqlAuthorizationType.Windows, MsSqlAuthorizationType.SqlServer)}
                Dim e As New DashboardConfigureDataConnectionEventArgs(Attr(conn, "Name"), source.Name, parameters)
                RaiseEvent ConfigureDataConnection(Me, e)
                source.ConnectionString = DirectCast(e.ConnectionParameters, MsSqlConnectionParameters).ToConnectionString()
                Dim timeout = Attr(ds.Element("ConnectionOptions"), "CommandTimeout")
                If timeout IsNot Nothing Then source.Timeout = CInt(timeout)
                source.Queries.AddRange(ds.Elements("Query"))
                sources.Add(source)
            Next
            RunQueries()

            Dim loaded As New Dashboard
            For Each element In If(root.Element("Items")?.Elements(), Enumerable.Empty(Of XElement))
                loaded.Items.Add(New DashboardItem With {.ComponentName = Attr(element, "ComponentName"), .Name = Attr(element, "Name"),
                                 .DataSource = Attr(element, "DataSource"), .DataMember = Attr(element, "DataMember"), .Kind = element.Name.LocalName})
            Next
            _Dashboard = loaded
            ShowItems()
            RaiseEvent DashboardLoaded(Me, New DashboardLoadedEventArgs(loaded))
        End Sub

        ''' <summary>Runs every query again and shows the items anew (their controls are new: a
        ''' chart's ranges and a grid's filter start over).</summary>
        Public Async Function ReloadDataAsync() As Task
            Await Task.Run(AddressOf RunQueries)
            ShowItems()
        End Function

        ''' <summary>A connection that cannot be opened raises ConnectionError (unhandled, it is
        ''' thrown); a query that fails throws.</summary>
        Private Sub RunQueries()
            For Each source In sources
                source.Tables.Clear()
                Using cn As New SqlConnection(source.ConnectionString)
                    Try
                        cn.Open()
                    Catch ex As Exception
                        Dim e As New DashboardConnectionErrorEventArgs(source.Name, ex)
                        RaiseEvent ConnectionError(Me, e)
                        If e.Handled Then Continue For
                        Throw
                    End Try
                    For Each query In source.Queries
                        Using cmd As New SqlCommand(query.Element("Sql")?.Value, cn) With {.CommandTimeout = source.Timeout}
                            For Each parameter In query.Elements("Parameter")
                                cmd.Parameters.AddWithValue("@" & Attr(parameter, "Name"), ParameterValue(parameter))
                            Next
                            Dim table As New DataTable(Attr(query, "Name"))
                            Using adapter As New SqlDataAdapter(cmd)
                                adapter.Fill(table)
                            End Using
                            source.Tables(If(table.TableName, "")) = table
                        End Using
                    Next
                End Using
            Next
        End Sub

        Private Shared Function ParameterValue(parameter As XElement) As Object
            Dim text = parameter.Value
            Dim typeName = Attr(parameter, "Type")
            If String.IsNullOrEmpty(text) Then Return If(typeName = "System.String", CObj(""), DBNull.Value)
            Select Case typeName
                Case "System.Double"
                    Return BitConverter.ToDouble(Convert.FromBase64String(text), 0)
                Case "System.DateTime"
                    Return New Date(CLng(text))
                Case Else
                    Dim type = If(typeName Is Nothing, Nothing, System.Type.GetType(typeName))
                    Return If(type Is Nothing, text, Convert.ChangeType(text, type, Globalization.CultureInfo.InvariantCulture))
            End Select
        End Function

        Private Function TableOf(item As DashboardItem) As DataTable
            If item Is Nothing Then Return Nothing
            Dim source = If(sources.FirstOrDefault(Function(s) String.Equals(s.Name, item.DataSource, StringComparison.OrdinalIgnoreCase)), sources.FirstOrDefault())
            If source Is Nothing Then Return Nothing
            If item.DataMember IsNot Nothing AndAlso source.Tables.ContainsKey(item.DataMember) Then Return source.Tables(item.DataMember)
            Return source.Tables.Values.FirstOrDefault()
        End Function

        Private Shared Function IsChart(item As DashboardItem) As Boolean
            Return item.Kind = "Chart" OrElse If(item.ComponentName, "").IndexOf("chart", StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        Private Sub ShowItems()
            For Each old In panel.Controls.Cast(Of Control).ToList()
                old.Dispose()
            Next
            shownItems.Clear()
            If Dashboard Is Nothing Then Return
            For Each item In Dashboard.Items
                Dim name = item.ComponentName
                Dim table = TableOf(item)
                Dim shown As Control
                If IsChart(item) Then
                    Dim chart As New ChartControl With {.Name = name, .Dock = DockStyle.Fill}
                    Dim axes = DirectCast(chart.Diagram, XYDiagram)
                    Dim numbers = If(table Is Nothing, New List(Of Double),
                                     (From row In table.Rows.Cast(Of DataRow)() From value In row.ItemArray
                                      Where TypeOf value Is IConvertible AndAlso Not TypeOf value Is String AndAlso Not TypeOf value Is Date AndAlso Not TypeOf value Is DBNull
                                      Select Convert.ToDouble(value)).ToList())
                    axes.AxisX.VisualRange.MinValue = 0.0
                    axes.AxisX.VisualRange.MaxValue = CDbl(Math.Max(0, If(table Is Nothing, 0, table.Rows.Count - 1)))
                    axes.AxisY.VisualRange.MinValue = If(numbers.Count > 0, numbers.Min(), 0.0)
                    axes.AxisY.VisualRange.MaxValue = If(numbers.Count > 0, numbers.Max(), 0.0)
                    AddHandler chart.Click, Sub() PerformItemClick(name)
                    shown = chart
                Else
                    Dim grid As New GridControl With {.Name = name, .Dock = DockStyle.Fill}
                    grid.DataSource = table
                    AddHandler grid.Grid.CellClick, Sub() PerformItemClick(name)
                    shown = grid
                End If
                shownItems(If(name, "")) = shown
                ' The DevExpress viewer lays items out as the dashboard's layout defines. This
                ' stub puts each item in a fixed 380 by 260 GroupBox, in item order, in a flowing
                ' scrollable panel.
                Dim box As New GroupBox With {.Text = If(item.Name, name), .Size = New Size(380, 260)}
                box.Controls.Add(shown)
                panel.Controls.Add(box)
            Next
        End Sub

        ''' <summary>Clicks an item from code, as a click on it does: raises DashboardItemClick with
        ''' its rows.</summary>
        Public Sub PerformItemClick(componentName As String)
            Dim item = Dashboard?.Items.FirstOrDefault(Function(i) String.Equals(i.ComponentName, componentName, StringComparison.OrdinalIgnoreCase))
            RaiseEvent DashboardItemClick(Me, New DashboardItemMouseActionEventArgs(componentName, TableOf(item)))
        End Sub

        ''' <summary>The control showing an item: a ChartControl for a chart item, else a GridControl.</summary>
        Public Function GetUnderlyingControl(componentName As String) As Control
            Dim shown As Control = Nothing
            shownItems.TryGetValue(If(componentName, ""), shown)
            Return shown
        End Function

        ''' <summary>Each item's name, then its columns and rows, tab-separated.</summary>
        Private Function Listing() As String
            Dim text As New StringBuilder
            If Dashboard Is Nothing Then Return ""
            For Each item In Dashboard.Items
                text.AppendLine(If(String.IsNullOrEmpty(item.Name), item.ComponentName, item.ComponentName & " (" & item.Name & ")"))
                Dim table = TableOf(item)
                If table IsNot Nothing Then
                    text.AppendLine(String.Join(vbTab, table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                    For Each row As DataRow In table.Rows
                        text.AppendLine(String.Join(vbTab, row.ItemArray.Select(Function(v) Convert.ToString(v))))
                    Next
                End If
                text.AppendLine()
            Next
            Return text.ToString()
        End Function

        ''' <summary>Writes the listing of the items and their rows to path.</summary>
        Public Sub ExportToPdf(path As String)
            ' The DevExpress viewer writes a PDF document here; this stub writes only the
            ' plain-text listing from Listing to path, whatever its extension.
            File.WriteAllText(path, Listing())
        End Sub

        ''' <summary>Asks for a file and writes it: the listing (Pdf, Excel as .csv) or a picture of
        ''' the viewer (Image, .png).</summary>
        Public Sub ShowExportDashboardDialog(format As DashboardExportFormat)
            ' The DevExpress viewer shows its own export dialog and writes real PDF, image or
            ' spreadsheet files. This stub asks with a plain SaveFileDialog, writes a PNG of the
            ' control for Image, and writes the same tab-separated text for both Pdf and Excel.
            Dim extension = If(format = DashboardExportFormat.Pdf, ".pdf", If(format = DashboardExportFormat.Image, ".png", ".csv"))
            Using dialog As New SaveFileDialog With {.Filter = String.Format("{0}|*{1}", format, extension), .FileName = "Dashboard" & extension}
                If dialog.ShowDialog(FindForm()) <> DialogResult.OK Then Return
                If format = DashboardExportFormat.Image Then
                    Using picture As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                        DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
                        picture.Save(dialog.FileName, Imaging.ImageFormat.Png)
                    End Using
                Else
                    File.WriteAllText(dialog.FileName, Listing())
                End If
            End Using
        End Sub

        ''' <summary>Shows the listing in a preview window (not modal).</summary>
        Public Sub ShowPrintPreview()
            ' The DevExpress viewer previews the rendered dashboard for printing. This stub opens
            ' a read-only monospaced text box holding the listing, and it never prints.
            Dim preview As New Form With {.Text = "Vista previa", .Size = New Size(640, 480)}
            preview.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
                                                   .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9), .Text = Listing()})
            preview.Show(FindForm())
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit have empty bodies in this stub, unlike the DevExpress viewer,
        ''' which uses them to defer its setup while the designer initializes it.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
