' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.XtraBars.Ribbon — the ribbon form, the ribbon (a tab per visible page,
' each tab a tool strip holding its visible groups: the group's caption, then a button per item
' link), and the ribbon status bar (a status strip of its item links).
Imports DevExpress.Utils

Namespace DevExpress.XtraBars.Ribbon

    <Flags>
    Public Enum RibbonItemStyles
        [Default] = 0
        Large = 1
    End Enum

    Public Class RibbonForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Property AllowFormGlass As DefaultBoolean = DefaultBoolean.Default
    End Class

    ''' <summary>What a ribbon page and a page group share: a name, a text and a visibility whose
    ''' changes the ribbon hears through Changed.</summary>
    Public MustInherit Class RibbonPart
        Inherits Component

        Private m_Text As String
        Private m_Visible As Boolean = True
        Friend Changed As Action

        Public Property Name As String

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                m_Text = value
                RaiseChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                m_Visible = value
                RaiseChanged()
            End Set
        End Property

        Protected Sub RaiseChanged()
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public Class RibbonPageGroup
        Inherits RibbonPart

        Public Sub New()
            ItemLinks.OnChanged = AddressOf RaiseChanged
        End Sub

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
    End Class

    Public Class RibbonPage
        Inherits RibbonPart

        Public Sub New()
            Groups.OnChanged = AddressOf RaiseChanged
            Groups.OnAdded = Sub(g) g.Changed = AddressOf RaiseChanged
        End Sub

        Public ReadOnly Property Groups As New NotifyingCollection(Of RibbonPageGroup)
    End Class

    Public Class RibbonToolbar
        Public Property ShowCustomizeItem As Boolean = True
    End Class

    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private m_StatusBar As RibbonStatusBar
        Private initializing As Boolean

        Public Sub New()
            Dock = DockStyle.Top
            Height = 120
            Controls.Add(tabs)
            Pages.OnChanged = AddressOf Rebuild
            Pages.OnAdded = Sub(p) p.Changed = AddressOf Rebuild
        End Sub

        Public ReadOnly Property Pages As New NotifyingCollection(Of RibbonPage)
        ''' <summary>Every item of the ribbon (the pages show the ones their groups link).</summary>
        Public ReadOnly Property Items As New NotifyingCollection(Of BarItem)
        Public ReadOnly Property ApplicationButtonImageOptions As New ImageOptions
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        Public ReadOnly Property SearchEditItem As New BarEditItem
        Public ReadOnly Property Toolbar As New RibbonToolbar
        Public Property LargeImages As Object

        Public Property StatusBar As RibbonStatusBar
            Get
                Return m_StatusBar
            End Get
            Set(value As RibbonStatusBar)
                m_StatusBar = value
                If value IsNot Nothing Then value.Ribbon = Me
            End Set
        End Property

        ''' <summary>The item whose Name, else whose Caption, is key: among Items, the pages' links,
        ''' the sub items' links and the status bar's links. Nothing when there is none.</summary>
        Public Function FindItem(key As String) As BarItem
            Dim all As New List(Of BarItem)(Items)
            Dim addLinks As Action(Of IEnumerable(Of BarItemLink)) = Nothing
            addLinks = Sub(links)
                           For Each link In links
                               If all.Contains(link.Item) Then Continue For
                               all.Add(link.Item)
                               If TypeOf link.Item Is BarSubItem Then addLinks(DirectCast(link.Item, BarSubItem).ItemLinks)
                           Next
                       End Sub
            For Each item In Items.OfType(Of BarSubItem).ToList()
                addLinks(item.ItemLinks)
            Next
            For Each page In Pages
                For Each group In page.Groups
                    addLinks(group.ItemLinks)
                Next
            Next
            If StatusBar IsNot Nothing Then addLinks(StatusBar.ItemLinks)
            Return If(all.FirstOrDefault(Function(i) String.Equals(i.Name, key, StringComparison.OrdinalIgnoreCase)),
                      all.FirstOrDefault(Function(i) String.Equals(i.Caption, key, StringComparison.OrdinalIgnoreCase)))
        End Function

        ''' <summary>Shows the visible pages as tabs, keeping the selected page.</summary>
        Private Sub Rebuild()
            If initializing Then Return
            Dim selected = tabs.SelectedIndex
            Dim old = tabs.TabPages.Cast(Of TabPage).ToList()
            tabs.TabPages.Clear()
            For Each oldPage In old
                oldPage.Dispose()
            Next
            For Each page In Pages
                If Not page.Visible Then Continue For
                Dim strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden, .ImageScalingSize = New Size(32, 32)}
                For Each group In page.Groups
                    If Not group.Visible Then Continue For
                    If strip.Items.Count > 0 Then strip.Items.Add(New ToolStripSeparator())
                    strip.Items.Add(New ToolStripLabel(group.Text) With {.Name = group.Name, .Font = New Font(strip.Font, FontStyle.Bold)})
                    BarViews.AddViews(strip.Items, group.ItemLinks)
                Next
                Dim pageTab As New TabPage(page.Text) With {.Name = page.Name}
                pageTab.Controls.Add(strip)
                tabs.TabPages.Add(pageTab)
            Next
            If selected >= 0 AndAlso selected < tabs.TabPages.Count Then tabs.SelectedIndex = selected
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
            Rebuild()
        End Sub
    End Class

    ''' <summary>A status strip showing its item links (a BarStaticItem as its Caption).</summary>
    Public Class RibbonStatusBar
        Inherits StatusStrip

        Public Sub New()
            ItemLinks.OnChanged = Sub() BarViews.Fill(Items, ItemLinks)
        End Sub

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Ribbon As RibbonControl
    End Class

End Namespace
