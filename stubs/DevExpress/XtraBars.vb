' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.XtraBars — bar items. Each place that shows an item (a ribbon page, a
' status bar, a sub item's drop-down) shows it as a real tool strip button; clicking that button,
' or calling PerformClick, raises the item's ItemClick with ItemClickEventArgs.Item.
' DevExpress.XtraBars.Docking — a dock manager docks DockPanels (a caption over a ControlContainer)
' on an edge of its Form.
Imports DevExpress.Utils

Namespace DevExpress.XtraBars

    Public Enum BarItemVisibility
        Always
        Never
    End Enum

    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Far
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item
            Me.Link = link
        End Sub

        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLink
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItem
        Inherits Component

        Private m_Caption As String
        Private m_Visibility As BarItemVisibility = BarItemVisibility.Always
        Private m_Enabled As Boolean = True
        ''' <summary>The tool strip items now showing this item.</summary>
        Friend ReadOnly Views As New List(Of ToolStripItem)

        Public Event ItemClick As ItemClickEventHandler

        Public Property Name As String
        Public Property Id As Integer
        Public Property Tag As Object
        Public Property Description As String
        Public Property SuperTip As SuperToolTip
        Public Property RibbonStyle As Ribbon.RibbonItemStyles = Ribbon.RibbonItemStyles.Default
        Public ReadOnly Property ImageOptions As New ImageOptions

        Public Property LargeGlyph As Image
            Get
                Return ImageOptions.LargeImage
            End Get
            Set(value As Image)
                ImageOptions.LargeImage = value
                UpdateViews()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(value As String)
                m_Caption = value
                UpdateViews()
            End Set
        End Property

        Public Property Visibility As BarItemVisibility
            Get
                Return m_Visibility
            End Get
            Set(value As BarItemVisibility)
                m_Visibility = value
                UpdateViews()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return m_Enabled
            End Get
            Set(value As Boolean)
                m_Enabled = value
                UpdateViews()
            End Set
        End Property

        ''' <summary>Clicks the item from code, as a click on its button does: raises ItemClick when
        ''' the item is enabled.</summary>
        Public Sub PerformClick()
            PerformClick(Nothing)
        End Sub

        Friend Sub PerformClick(link As BarItemLink)
            If Enabled Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, link))
        End Sub

        Friend Overridable Function CreateView(link As BarItemLink, inMenu As Boolean) As ToolStripItem
            Dim view As ToolStripItem
            If inMenu Then
                view = New ToolStripMenuItem()
            Else
                view = New ToolStripButton()
            End If
            AddHandler view.Click, Sub() PerformClick(link)
            Return Register(view)
        End Function

        Friend Function Register(view As ToolStripItem) As ToolStripItem
            view.Name = Name
            view.Tag = Me
            Views.Add(view)
            UpdateView(view)
            Return view
        End Function

        Protected Sub UpdateViews()
            Views.RemoveAll(Function(v) v.IsDisposed)
            For Each view In Views
                UpdateView(view)
            Next
        End Sub

        Friend Overridable Sub UpdateView(view As ToolStripItem)
            view.Text = Caption
            view.Available = Visibility <> BarItemVisibility.Never
            view.Enabled = Enabled
            Dim img = If(RibbonStyle = Ribbon.RibbonItemStyles.Large, If(ImageOptions.LargeImage, ImageOptions.Image), If(ImageOptions.Image, ImageOptions.LargeImage))
            If img IsNot Nothing Then view.Image = img
            If RibbonStyle = Ribbon.RibbonItemStyles.Large Then view.TextImageRelation = TextImageRelation.ImageAboveText
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    ''' <summary>Shows its Caption as a label.</summary>
    Public Class BarStaticItem
        Inherits BarItem

        Friend Overrides Function CreateView(link As BarItemLink, inMenu As Boolean) As ToolStripItem
            Return Register(New ToolStripLabel())
        End Function
    End Class

    Public Class BarEditItem
        Inherits BarItem

        Public Property EditWidth As Integer
        Public Property Alignment As BarItemLinkAlignment

        Friend Overrides Function CreateView(link As BarItemLink, inMenu As Boolean) As ToolStripItem
            ' An edit item shows only a label here, with nothing to type into, unlike the library,
            ' whose edit item hosts an editor in its link.
            Return Register(New ToolStripLabel())
        End Function
    End Class

    ''' <summary>A drop-down of its links: each linked item is a menu entry that raises that item's
    ''' own ItemClick.</summary>
    Public Class BarSubItem
        Inherits BarItem

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Friend Overrides Function CreateView(link As BarItemLink, inMenu As Boolean) As ToolStripItem
            Dim view As ToolStripDropDownItem
            If inMenu Then
                view = New ToolStripMenuItem()
            Else
                view = New ToolStripDropDownButton()
            End If
            FillDropDown(view)
            AddHandler view.DropDownOpening, Sub() FillDropDown(view)
            Return Register(view)
        End Function

        Private Sub FillDropDown(view As ToolStripDropDownItem)
            Dim old = view.DropDownItems.Cast(Of ToolStripItem).ToList()
            view.DropDownItems.Clear()
            For Each item In old
                item.Dispose()
            Next
            For Each link In ItemLinks
                view.DropDownItems.Add(link.Item.CreateView(link, True))
            Next
        End Sub
    End Class

    Public Class BarItemLink
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
    End Class

    Public Class BarItemLinkCollection
        Inherits NotifyingCollection(Of BarItemLink)

        Public Overloads Function Add(item As BarItem) As BarItemLink
            Dim link As New BarItemLink(item)
            Add(link)
            Return link
        End Function
    End Class

    Friend Module BarViews
        ''' <summary>Puts the tool strip items of the links into items, in order, disposing what was
        ''' there.</summary>
        Sub Fill(items As ToolStripItemCollection, links As IEnumerable(Of BarItemLink))
            Dim old = items.Cast(Of ToolStripItem).ToList()
            items.Clear()
            For Each item In old
                item.Dispose()
            Next
            AddViews(items, links)
        End Sub

        Sub AddViews(items As ToolStripItemCollection, links As IEnumerable(Of BarItemLink))
            For Each link In links
                items.Add(link.Item.CreateView(link, False))
            Next
        End Sub
    End Module

End Namespace

Namespace DevExpress.XtraBars.Docking
    Public Enum DockingStyle
        Float
        Top
        Bottom
        Left
        Right
        Fill
    End Enum

    ''' <summary>A docked panel: its caption (Text) on top of its ControlContainer.</summary>
    Public Class DockPanel
        Inherits Panel

        Private ReadOnly caption As New Label With {.Dock = DockStyle.Top, .Height = 18}

        Public Sub New()
            Width = 200
            Controls.Add(ControlContainer)
            Controls.Add(caption)
        End Sub

        Public ReadOnly Property ControlContainer As New Panel With {.Dock = DockStyle.Fill}

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            caption.Text = Text
            MyBase.OnTextChanged(e)
        End Sub
    End Class

    ''' <summary>The dock manager of a form or user control: keeps Form and TopZIndexControls as
    ''' the designer sets them, docks panels on Form's edges and keeps a restored layout's text.</summary>
    Public Class DockManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Form As ContainerControl
        Public ReadOnly Property TopZIndexControls As New List(Of String)
        Public ReadOnly Property Panels As New List(Of DockPanel)
        Public ReadOnly Property LayoutXml As String

        Public Sub AddPanel(dock As DockingStyle, panel As DockPanel)
            ' A Float panel is only left undocked inside Form here; the library instead shows a
            ' floating panel in a window of its own.
            panel.Dock = If(dock = DockingStyle.Float, DockStyle.None, CType([Enum].Parse(GetType(DockStyle), dock.ToString()), DockStyle))
            Form.Controls.Add(panel)
            Panels.Add(panel)
        End Sub

        Public Sub RestoreLayoutFromStream(stream As IO.Stream)
            ' Only the stream's text is kept, in LayoutXml; no panel is moved, resized or shown by
            ' it, unlike the library, which applies the saved layout to its panels.
            _LayoutXml = New IO.StreamReader(stream).ReadToEnd()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
