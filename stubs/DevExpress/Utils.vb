' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.Utils — the enums, appearance objects, image collection and super
' tool tips that the designers set. Appearance-only members are plain properties.
Imports System.Collections.ObjectModel

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum FormatType
        None
        Numeric
        DateTime
    End Enum

    ''' <summary>A collection that tells its owner when items are added, removed or replaced.</summary>
    Public Class NotifyingCollection(Of T)
        Inherits Collection(Of T)

        Friend OnChanged As Action
        Friend OnAdded As Action(Of T)

        Public Sub AddRange(items As IEnumerable(Of T))
            For Each x As T In items
                Add(x)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            If OnAdded IsNot Nothing Then OnAdded(item)
            If OnChanged IsNot Nothing Then OnChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            If OnAdded IsNot Nothing Then OnAdded(item)
            If OnChanged IsNot Nothing Then OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            If OnChanged IsNot Nothing Then OnChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If OnChanged IsNot Nothing Then OnChanged()
        End Sub
    End Class

#Region "Appearance"
    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

    Public Class AppearanceObject
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property FontStyleDelta As FontStyle
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
    End Class

    ''' <summary>Images of a button, bar item, check box or ribbon application button.</summary>
    Public Class ImageOptions
        Public Property Image As Image
        Public Property LargeImage As Image
        Public Property LargeImageIndex As Integer = -1
        Public Property AllowGlyphSkinning As DefaultBoolean = DefaultBoolean.Default
        Public Property ImageChecked As Image
        Public Property ImageGrayed As Image
        Public Property ImageUnchecked As Image
    End Class

    Public Class IconOptions
        Public Property Icon As Icon
    End Class
#End Region

#Region "Image collection"
    ''' <summary>The serialized images of an ImageCollection (the designers read it from resources).</summary>
    Public Class ImageCollectionStreamer
        Public ReadOnly Property Images As New List(Of Image)
    End Class

    ''' <summary>The images of an ImageCollection. SetKeyName names a slot; a slot named past the
    ''' end is made, empty (Nothing), so a resource without images still has its named slots.</summary>
    Public Class ImageCollectionImages
        Inherits Collection(Of Image)

        Private ReadOnly keys As New List(Of String)

        Public Sub SetKeyName(index As Integer, name As String)
            While Count <= index
                Add(Nothing)
            End While
            While keys.Count <= index
                keys.Add(Nothing)
            End While
            keys(index) = name
        End Sub

        Friend Overloads Sub Add(image As Image, name As String)
            Add(image)
            SetKeyName(Count - 1, name)
        End Sub
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Private m_Stream As ImageCollectionStreamer

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property Images As New ImageCollectionImages
        Public Property ImageSize As Size = New Size(16, 16)

        Public Property ImageStream As ImageCollectionStreamer
            Get
                Return m_Stream
            End Get
            Set(value As ImageCollectionStreamer)
                m_Stream = value
                If value IsNot Nothing Then
                    For Each img In value.Images
                        Images.Add(img)
                    Next
                End If
            End Set
        End Property

        Public Sub AddImage(image As Image, name As String)
            Images.Add(image, name)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
#End Region

#Region "Super tool tips"
    Public Class BaseToolTipItem
        Public Property Text As String
        Public Property LeftIndent As Integer
    End Class

    Public Class ToolTipItem
        Inherits BaseToolTipItem
    End Class

    Public Class ToolTipTitleItem
        Inherits BaseToolTipItem
    End Class

    Public Class ToolTipSeparatorItem
        Inherits BaseToolTipItem
    End Class

    Public Class SuperToolTipSetupArgs
        Public ReadOnly Property Title As New ToolTipTitleItem
        Public ReadOnly Property Contents As New ToolTipItem
        Public ReadOnly Property Footer As New ToolTipTitleItem
        Public Property ShowFooterSeparator As Boolean
    End Class

    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of BaseToolTipItem)

        Public Sub Setup(args As SuperToolTipSetupArgs)
            Items.Clear()
            Items.Add(args.Title)
            Items.Add(args.Contents)
            If args.ShowFooterSeparator Then Items.Add(New ToolTipSeparatorItem)
            Items.Add(args.Footer)
        End Sub
    End Class
#End Region

End Namespace

Namespace DevExpress.LookAndFeel
    ''' <summary>The program-wide skin setting; a component with nothing to paint here.</summary>
    Public Class DefaultLookAndFeel
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Images
    ''' <summary>The vendor's built-in icons, by path. There is no art here: each is a blank image of
    ''' the size its name ends with ("_32x32.png"), else 16 by 16.</summary>
    Public Class ImageResourceCache
        Public Shared ReadOnly Property [Default] As New ImageResourceCache

        Public Function GetImage(path As String) As Image
            Dim m = System.Text.RegularExpressions.Regex.Match(If(path, ""), "_(\d+)x(\d+)\.")
            If m.Success Then Return New Bitmap(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value))
            Return New Bitmap(16, 16)
        End Function
    End Class
End Namespace

Namespace DevExpress.Data
    Public Enum UnboundColumnType
        Bound
        [Boolean]
    End Enum

    ''' <summary>Reads rows and fields of whatever a grid or look-up is bound to.</summary>
    Friend Module ListAccess
        Function GetList(source As Object) As IList
            If source Is Nothing Then Return Nothing
            If TypeOf source Is DataTable Then Return DirectCast(source, DataTable).DefaultView
            If TypeOf source Is IListSource Then Return DirectCast(source, IListSource).GetList()
            If TypeOf source Is IList Then Return DirectCast(source, IList)
            If TypeOf source Is IEnumerable Then
                Dim copy As New ArrayList
                For Each item In DirectCast(source, IEnumerable)
                    copy.Add(item)
                Next
                Return copy
            End If
            Return Nothing
        End Function

        Function GetField(item As Object, name As String) As Object
            If item Is Nothing OrElse String.IsNullOrEmpty(name) Then Return Nothing
            If TypeOf item Is DataRowView Then
                Dim drv = DirectCast(item, DataRowView)
                If Not drv.Row.Table.Columns.Contains(name) Then Return Nothing
                Return drv(name)
            End If
            Dim prop = TypeDescriptor.GetProperties(item).Find(name, True)
            Return If(prop Is Nothing, Nothing, prop.GetValue(item))
        End Function
    End Module
End Namespace

Namespace DevExpress.XtraRichEdit.Design
    Public Class RepositoryItemLineSpacing
        Inherits DevExpress.XtraEditors.Repository.RepositoryItem
    End Class
End Namespace
