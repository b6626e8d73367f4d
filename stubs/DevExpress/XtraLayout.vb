' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.XtraLayout — the layout control keeps its controls where the designer
' put them; a layout item shows or hides its control (Visibility) and enables it (Enabled), and
' its caption (Text) is a label left of the control.
Imports DevExpress.Utils
Imports DevExpress.XtraLayout.Utils

Namespace DevExpress.XtraLayout.Utils
    Public Enum LayoutVisibility
        Always
        Never
    End Enum
End Namespace

Namespace DevExpress.XtraLayout

    Public Enum SizeConstraintsType
        [Default]
        Custom
    End Enum

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle?
    End Class

    Public Class LayoutOptionsView
        Public Property UseDefaultDragAndDropRendering As Boolean = True
    End Class

    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize

        Public Property Root As LayoutControlGroup
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm
        Public ReadOnly Property OptionsView As New LayoutOptionsView

        Public Sub BeginUpdate()
            SuspendLayout()
        End Sub

        Public Sub EndUpdate()
            ResumeLayout()
        End Sub

        ''' <summary>Puts each captioned item's label left of its control.</summary>
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If Root IsNot Nothing Then AddCaptions(Root)
        End Sub

        Private Sub AddCaptions(group As LayoutControlGroup)
            For Each item In group.Items
                If TypeOf item Is LayoutControlGroup Then AddCaptions(DirectCast(item, LayoutControlGroup))
                Dim controlItem = TryCast(item, LayoutControlItem)
                If controlItem Is Nothing OrElse controlItem.Control Is Nothing OrElse Not controlItem.TextVisible OrElse String.IsNullOrEmpty(controlItem.Text) Then Continue For
                If controlItem.CaptionLabel IsNot Nothing Then Continue For
                Dim width = Math.Max(controlItem.TextSize.Width, 60)
                controlItem.CaptionLabel = New Label With {.Text = controlItem.Text, .AutoSize = False, .TextAlign = ContentAlignment.MiddleRight,
                    .Bounds = New Rectangle(controlItem.Control.Left - width - 3, controlItem.Control.Top, width, controlItem.Control.Height),
                    .Visible = controlItem.Visibility <> LayoutVisibility.Never}
                Controls.Add(controlItem.CaptionLabel)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize

        Private m_Visibility As LayoutVisibility = LayoutVisibility.Always

        Public Property Name As String
        Public Property Text As String
        Public Property TextVisible As Boolean = True
        Public Property TextSize As Size
        Public Property Location As Point
        Public Property Size As Size
        Public Property MaxSize As Size
        Public Property MinSize As Size
        Public Property CustomizationFormText As String
        Public Property AllowHotTrack As Boolean = True
        Public ReadOnly Property AppearanceItemCaption As New AppearanceObject

        Public Property Visibility As LayoutVisibility
            Get
                Return m_Visibility
            End Get
            Set(value As LayoutVisibility)
                m_Visibility = value
                ApplyVisibility()
            End Set
        End Property

        Protected Overridable Sub ApplyVisibility()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Private m_Control As Control
        Private m_Enabled As Boolean = True
        Friend CaptionLabel As Label

        Public Property SizeConstraintsType As SizeConstraintsType
        Public Property ControlAlignment As ContentAlignment

        Public Property Control As Control
            Get
                Return m_Control
            End Get
            Set(value As Control)
                m_Control = value
                If Visibility = LayoutVisibility.Never Then ApplyVisibility()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return m_Enabled
            End Get
            Set(value As Boolean)
                m_Enabled = value
                If Control IsNot Nothing Then Control.Enabled = value
                If CaptionLabel IsNot Nothing Then CaptionLabel.Enabled = value
            End Set
        End Property

        Protected Overrides Sub ApplyVisibility()
            Dim shown = Visibility <> LayoutVisibility.Never
            If Control IsNot Nothing Then Control.Visible = shown
            If CaptionLabel IsNot Nothing Then CaptionLabel.Visible = shown
        End Sub
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
    End Class

    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Public ReadOnly Property Items As New List(Of BaseLayoutItem)
        Public Property EnableIndentsWithoutBorders As DefaultBoolean = DefaultBoolean.Default
        Public Property GroupBordersVisible As Boolean = True
    End Class

End Namespace
