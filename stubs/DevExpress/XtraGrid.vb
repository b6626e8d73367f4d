' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.XtraGrid — a GridControl is a DataGridView bound to DataSource through
' its MainView, a GridView whose columns (FieldName, Caption, Visible, VisibleIndex) are the grid's
' columns. Row handles are row positions in the data source. The view keeps the selection itself,
' so it holds whether or not the grid is on screen.
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    ''' <summary>
    ''' Imitates the DevExpress grid with a DataGridView inside GridControl, driven by its GridView.
    ''' Setting the grid's DataSource, the view's filter or a column's Visible calls Bind. Bind
    ''' reloads the rows, trims the kept selection and focus to the new row count, rebuilds the
    ''' visible columns and then reapplies the selection. Clicks and keys in the DataGridView feed
    ''' the view's selection set back through OnGridClick.
    ''' </summary>
    Public Class EmbeddedNavigator
        Public Property Margin As Padding
    End Class

    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                                       .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                       .BindingContext = New BindingContext()}
        Private m_DataSource As Object
        Private m_MainView As BaseView

        Public Sub New()
            Size = New Size(400, 200)
            Controls.Add(Grid)
            AddHandler Grid.CellMouseUp, Sub(s, e) TryCast(m_MainView, GridView)?.OnGridClick(e.RowIndex)
            AddHandler Grid.KeyUp, Sub() TryCast(m_MainView, GridView)?.OnGridClick(-1)
            AddHandler Grid.DataBindingComplete, Sub() TryCast(m_MainView, GridView)?.PushSelection()
        End Sub

        Public Property MenuManager As Object
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property EmbeddedNavigator As New EmbeddedNavigator

        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                m_DataSource = value
                If m_MainView Is Nothing Then
                    MainView = New GridView()
                Else
                    m_MainView.Bind()
                End If
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return m_MainView
            End Get
            Set(value As BaseView)
                m_MainView = value
                If value Is Nothing Then Return
                If value.GridControl IsNot Me Then value.GridControl = Me
                value.Bind()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private m_GridControl As GridControl

        Public Property Name As String

        Public Property GridControl As GridControl
            Get
                Return m_GridControl
            End Get
            Set(value As GridControl)
                m_GridControl = value
                If value IsNot Nothing AndAlso value.MainView Is Me Then Bind()
            End Set
        End Property

        ''' <summary>Shows the grid control's data source.</summary>
        Friend Overridable Sub Bind()
        End Sub

        Public Sub Focus()
            If GridControl IsNot Nothing Then GridControl.Focus()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum GridMultiSelectMode
        RowSelect
        CheckBoxRowSelect
    End Enum

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class GridOptionsSelection
        Public Property MultiSelect As Boolean
        Public Property MultiSelectMode As GridMultiSelectMode
    End Class

    Public Class GridOptionsView
        Public Property ShowGroupPanel As Boolean = True
    End Class

    Public Class GridView
        Inherits BaseView

        Private rows As IList
        Private ReadOnly selected As New SortedSet(Of Integer)
        Private focused As Integer = -1
        Private m_Filter As String

        Public ReadOnly Property Columns As New List(Of DevExpress.XtraGrid.Columns.GridColumn)
        Public Property DetailHeight As Integer
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsView As New GridOptionsView

        ''' <summary>A row filter (DataView.RowFilter syntax) over a DataTable or DataView source.</summary>
        Public Property ActiveFilterString As String
            Get
                Return m_Filter
            End Get
            Set(value As String)
                m_Filter = value
                Bind()
            End Set
        End Property

        Public ReadOnly Property DataRowCount As Integer
            Get
                Return If(rows Is Nothing, 0, rows.Count)
            End Get
        End Property

        Public Property FocusedRowHandle As Integer
            Get
                Return focused
            End Get
            Set(value As Integer)
                ' Setting the focused row leaves the kept selection unchanged here, unlike the
                ' real view, where with MultiSelect off the focused row is the selected row.
                focused = value
                Dim g = GridControl?.Grid
                If g IsNot Nothing AndAlso value >= 0 AndAlso value < g.Rows.Count AndAlso g.ColumnCount > 0 Then
                    Try
                        g.CurrentCell = g.Rows(value).Cells.Cast(Of DataGridViewCell).FirstOrDefault(Function(c) c.Visible)
                    Catch ex As InvalidOperationException
                    End Try
                End If
            End Set
        End Property

        Friend Overrides Sub Bind()
            If GridControl Is Nothing Then Return
            rows = ListAccess.GetList(GridControl.DataSource)
            ' Only a DataView source is filtered in this stub, and a filter string that fails is
            ' silently ignored, unlike the real view, which filters any data source.
            If Not String.IsNullOrEmpty(m_Filter) AndAlso TypeOf rows Is DataView Then
                Try
                    rows = New DataView(DirectCast(rows, DataView).Table, m_Filter, "", DataViewRowState.CurrentRows)
                Catch ex As Exception
                End Try
            End If
            selected.RemoveWhere(Function(i) i >= DataRowCount)
            If focused >= DataRowCount Then focused = DataRowCount - 1
            If focused < 0 AndAlso DataRowCount > 0 Then focused = 0

            Dim g = GridControl.Grid
            g.DataSource = Nothing
            g.Columns.Clear()
            g.AutoGenerateColumns = Columns.Count = 0
            For Each column In Columns
                column.View = Me
            Next
            For Each column In Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex)
                Dim shown As DataGridViewColumn
                If TypeOf column.ColumnEdit Is RepositoryItemCheckEdit OrElse column.UnboundType = UnboundColumnType.Boolean Then
                    shown = New DataGridViewCheckBoxColumn()
                Else
                    shown = New DataGridViewTextBoxColumn()
                End If
                shown.Name = column.Name
                shown.DataPropertyName = column.FieldName
                shown.HeaderText = column.Caption
                If column.Width > 0 Then shown.Width = column.Width
                g.Columns.Add(shown)
            Next
            g.ReadOnly = Not OptionsBehavior.Editable OrElse OptionsBehavior.ReadOnly
            g.MultiSelect = OptionsSelection.MultiSelect
            g.DataSource = rows
            PushSelection()
        End Sub

        ''' <summary>Shows the kept selection in the grid.</summary>
        Friend Sub PushSelection()
            Dim g = GridControl?.Grid
            If g Is Nothing Then Return
            g.ClearSelection()
            For Each i In selected
                If i < g.Rows.Count Then g.Rows(i).Selected = True
            Next
        End Sub

        ''' <summary>A click or key in the grid: with check-box selection a click on a row turns its
        ''' selection over; otherwise the grid's selection is taken.</summary>
        Friend Sub OnGridClick(rowIndex As Integer)
            Dim g = GridControl.Grid
            If g.CurrentCell IsNot Nothing Then focused = g.CurrentCell.RowIndex
            If OptionsSelection.MultiSelect AndAlso OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect Then
                If rowIndex >= 0 AndAlso Not selected.Remove(rowIndex) Then selected.Add(rowIndex)
                PushSelection()
            Else
                selected.Clear()
                For Each row As DataGridViewRow In g.SelectedRows
                    selected.Add(row.Index)
                Next
            End If
        End Sub

        Public Sub RefreshData()
            Bind()
        End Sub

        Public Sub SelectAll()
            For i = 0 To DataRowCount - 1
                selected.Add(i)
            Next
            PushSelection()
        End Sub

        Public Sub SelectRow(rowHandle As Integer)
            If rowHandle >= 0 AndAlso rowHandle < DataRowCount Then selected.Add(rowHandle)
            PushSelection()
        End Sub

        Public Sub UnselectRow(rowHandle As Integer)
            selected.Remove(rowHandle)
            PushSelection()
        End Sub

        Public Sub ClearSelection()
            selected.Clear()
            PushSelection()
        End Sub

        Public Function GetSelectedRows() As Integer()
            Return selected.Where(Function(i) i < DataRowCount).ToArray()
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            If rowHandle < 0 OrElse rowHandle >= DataRowCount Then Return Nothing
            Return ListAccess.GetField(rows(rowHandle), fieldName)
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            If rowHandle < 0 OrElse rowHandle >= DataRowCount Then Return Nothing
            Return TryCast(rows(rowHandle), DataRowView)?.Row
        End Function

        Public Function GetFocusedDataRow() As DataRow
            Return GetDataRow(focused)
        End Function

        ''' <summary>Removes the selected rows from the data source (a DataRowView is deleted, a list
        ''' item removed) and shows what is left.</summary>
        Public Sub DeleteSelectedRows()
            If rows Is Nothing Then Return
            For Each i In selected.Reverse().ToList()
                If i >= rows.Count Then Continue For
                If TypeOf rows(i) Is DataRowView Then
                    DirectCast(rows(i), DataRowView).Delete()
                ElseIf Not rows.IsFixedSize AndAlso Not rows.IsReadOnly Then
                    rows.RemoveAt(i)
                End If
            Next
            selected.Clear()
            Bind()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Class GridColumn
        ''' <summary>
        ''' A new column starts visible in this stub, and a VisibleIndex below zero does not hide
        ''' it. In the real grid, a column is shown only while its VisibleIndex is zero or more, and
        ''' columns created in code start hidden.
        ''' </summary>
        Private m_Visible As Boolean = True
        Friend View As GridView

        Public Property Name As String
        Public Property Caption As String
        Public Property FieldName As String
        Public Property ColumnEdit As RepositoryItem
        Public Property UnboundType As UnboundColumnType
        Public Property VisibleIndex As Integer
        Public Property Width As Integer
        Public Property MinWidth As Integer

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                m_Visible = value
                If View IsNot Nothing Then View.Bind()
            End Set
        End Property
    End Class

End Namespace
