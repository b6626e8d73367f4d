' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.XtraEditors — forms, panel, button, and the editors, each a WinForms
' control (TextBox, ComboBox, CheckBox, NumericUpDown) wrapped with EditValue, EditValueChanged and
' a Properties object (one RepositoryItem class holding every editor setting the project uses).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>
    ''' Imitates the DevExpress editors by wrapping one WinForms control in each BaseEdit, which
    ''' holds EditValue. A value set from code passes through NormalizeValue and is dropped when it
    ''' equals the current one. Otherwise it is pushed into the wrapped control with Syncing raised,
    ''' so that control's own change events do not write it back, and then EditValueChanged is
    ''' raised. A user edit takes the reverse path, calling SetValue with show set to False. Each
    ''' editor's RepositoryItem calls its Changed action when a watched setting, item or button
    ''' changes, and the editor then rebuilds its wrapped control from those settings in
    ''' OnPropertiesChanged.
    ''' </summary>
    Public Class XtraForm
        Inherits Form

        Public ReadOnly Property IconOptions As New IconOptions
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property ImageOptions As New ImageOptions
        Public Property StyleController As Object
    End Class

    ''' <summary>The editors' base: EditValue (EditValueChanged when it changes), Properties, and the
    ''' wrapped control filling it.</summary>
    Public Class BaseEdit
        Inherits Control

        Private m_EditValue As Object
        ''' <summary>True while the wrapped control is being set from EditValue.</summary>
        Protected Syncing As Boolean

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties = New RepositoryItem With {.Changed = Sub() OnPropertiesChanged()}
            Size = New Size(100, 20)
        End Sub

        Public ReadOnly Property Properties As RepositoryItem
        Public Property ErrorText As String
        Public Property EnterMoveNextControl As Boolean
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public Property SuperTip As SuperToolTip
        Public Property ToolTip As String

        Public Property EditValue As Object
            Get
                Return m_EditValue
            End Get
            Set(value As Object)
                SetValue(value, True)
            End Set
        End Property

        Protected Sub SetValue(value As Object, show As Boolean)
            value = NormalizeValue(value)
            If Equals(m_EditValue, value) Then Return
            m_EditValue = value
            If show Then ShowValueSynced()
            OnEditValueChanged()
        End Sub

        Protected Sub ShowValueSynced()
            Syncing = True
            Try
                ShowValue()
            Finally
                Syncing = False
            End Try
        End Sub

        Protected Overridable Function NormalizeValue(value As Object) As Object
            Return If(TypeOf value Is DBNull, Nothing, value)
        End Function

        ''' <summary>Puts EditValue into the wrapped control.</summary>
        Protected Overridable Sub ShowValue()
        End Sub

        Protected Overridable Sub OnEditValueChanged()
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnPropertiesChanged()
        End Sub

        Protected Sub Attach(inner As Control)
            inner.Dock = DockStyle.Fill
            Controls.Add(inner)
            AddHandler inner.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler inner.KeyDown, Sub(s, e)
                                          OnKeyDown(e)
                                          If e.KeyCode = Keys.Enter AndAlso EnterMoveNextControl AndAlso Parent IsNot Nothing Then
                                              Parent.SelectNextControl(Me, True, True, True, True)
                                          End If
                                      End Sub
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            If Controls.Count > 0 Then Controls(0).Focus()
        End Sub
    End Class

    ''' <summary>A TextBox; EditValue is its text.</summary>
    Public Class TextEdit
        Inherits BaseEdit

        Protected ReadOnly Box As New TextBox

        Public Sub New()
            Attach(Box)
            AddHandler Box.TextChanged, Sub(s, e)
                                            If Not Syncing Then OnBoxTextChanged()
                                            OnTextChanged(e)
                                        End Sub
        End Sub

        Public Overrides Property Text As String
            Get
                Return Box.Text
            End Get
            Set(value As String)
                Box.Text = value
            End Set
        End Property

        Protected Overridable Sub OnBoxTextChanged()
            SetValue(Box.Text, False)
        End Sub

        Protected Overrides Sub ShowValue()
            Box.Text = FormatValue(EditValue)
        End Sub

        Protected Overridable Function FormatValue(value As Object) As String
            Return If(value Is Nothing, "", value.ToString())
        End Function

        Protected Overrides Sub OnPropertiesChanged()
            ' A MaxLength of zero caps typing at 32767 characters in this stub, unlike the real
            ' TextEdit, where zero means no limit.
            Box.MaxLength = If(Properties.MaxLength > 0, Properties.MaxLength, 32767)
        End Sub
    End Class

    ''' <summary>A text box with the visible Properties.Buttons at its right; a click raises
    ''' ButtonClick.</summary>
    Public Class ButtonEdit
        Inherits TextEdit

        Private ReadOnly ButtonPanel As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False, .Margin = Padding.Empty}

        Public Event ButtonClick As ButtonPressedEventHandler

        Public Sub New()
            Controls.Add(ButtonPanel)
        End Sub

        Protected Overrides Sub OnPropertiesChanged()
            MyBase.OnPropertiesChanged()
            For Each old In ButtonPanel.Controls.Cast(Of Control).ToList()
                old.Dispose()
            Next
            For Each editorButton In Properties.Buttons
                If Not editorButton.Visible Then Continue For
                Dim pressed = editorButton
                Dim btn As New Button With {.Width = 20, .Height = 20, .Margin = Padding.Empty, .TabStop = False,
                                            .Text = If(editorButton.Kind = ButtonPredefines.Combo, "v", "...")}
                AddHandler btn.Click, Sub() OnButtonClick(pressed)
                ButtonPanel.Controls.Add(btn)
            Next
        End Sub

        Protected Overridable Sub OnButtonClick(button As EditorButton)
            RaiseEvent ButtonClick(Me, New ButtonPressedEventArgs(button))
        End Sub
    End Class

    ''' <summary>A date editor: EditValue is a Date or Nothing, shown with
    ''' Properties.DisplayFormat.FormatString ("d" when empty); typed text becomes the value when the
    ''' editor is left; the combo button drops a calendar.</summary>
    Public Class DateEdit
        Inherits ButtonEdit

        Public Sub New()
            AddHandler Box.Leave, Sub() CommitText()
        End Sub

        Public Property DateTime As Date
            Get
                Return If(TypeOf EditValue Is Date, CDate(EditValue), Date.MinValue)
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property

        Protected Overrides Function NormalizeValue(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            If TypeOf value Is String Then
                Dim d As Date
                Return If(Date.TryParse(CStr(value), d), CObj(d), Nothing)
            End If
            Return CDate(value)
        End Function

        Protected Overrides Sub OnBoxTextChanged()
            ' The value is taken when the editor is left, not at each key.
        End Sub

        Private Sub CommitText()
            Dim d As Date
            If Box.Text.Trim() = "" Then
                SetValue(Nothing, True)
            ElseIf Date.TryParse(Box.Text, d) Then
                SetValue(d, True)
            End If
        End Sub

        Protected Overrides Function FormatValue(value As Object) As String
            If Not TypeOf value Is Date Then Return ""
            Dim format = Properties.DisplayFormat.FormatString
            Return CDate(value).ToString(If(String.IsNullOrEmpty(format), "d", format))
        End Function

        Protected Overrides Sub OnPropertiesChanged()
            MyBase.OnPropertiesChanged()
            ShowValueSynced()
        End Sub

        Protected Overrides Sub OnButtonClick(button As EditorButton)
            MyBase.OnButtonClick(button)
            If button.Kind <> ButtonPredefines.Combo OrElse Not IsHandleCreated Then Return
            Dim calendar As New MonthCalendar With {.MaxSelectionCount = 1}
            If TypeOf EditValue Is Date Then calendar.SetDate(CDate(EditValue))
            Dim popup As New ToolStripDropDown With {.Padding = Padding.Empty}
            popup.Items.Add(New ToolStripControlHost(calendar) With {.Margin = Padding.Empty})
            AddHandler calendar.DateSelected, Sub(s, e)
                                                  DateTime = e.Start.Date + DateTime.TimeOfDay
                                                  popup.Close()
                                              End Sub
            AddHandler popup.Closed, Sub() popup.Dispose()
            popup.Show(Me, New Point(0, Height))
        End Sub
    End Class

    ''' <summary>A ComboBox over Properties.Items; EditValue is the chosen item (or typed text) and
    ''' SelectedIndex its place among the items. SelectedIndexChanged follows EditValueChanged when
    ''' the place changes.</summary>
    Public Class ComboBoxEdit
        Inherits BaseEdit

        Private ReadOnly Combo As New ComboBox
        Private lastIndex As Integer = -1

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            Attach(Combo)
            AddHandler Combo.SelectedIndexChanged, Sub()
                                                       If Not Syncing AndAlso Combo.SelectedIndex >= 0 Then SetValue(Combo.SelectedItem, False)
                                                   End Sub
            AddHandler Combo.TextChanged, Sub()
                                              If Not Syncing AndAlso Combo.SelectedIndex < 0 Then SetValue(Combo.Text, False)
                                          End Sub
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return Properties.Items.IndexOf(EditValue)
            End Get
            Set(value As Integer)
                EditValue = If(value >= 0 AndAlso value < Properties.Items.Count, Properties.Items(value), Nothing)
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return Combo.Text
            End Get
            Set(value As String)
                EditValue = value
            End Set
        End Property

        Protected Overrides Sub OnEditValueChanged()
            MyBase.OnEditValueChanged()
            Dim index = SelectedIndex
            If index <> lastIndex Then
                lastIndex = index
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub ShowValue()
            Combo.SelectedIndex = SelectedIndex
            If Combo.SelectedIndex < 0 Then Combo.Text = If(EditValue Is Nothing, "", EditValue.ToString())
        End Sub

        Protected Overrides Sub OnPropertiesChanged()
            Syncing = True
            Try
                Combo.Items.Clear()
                For Each item In Properties.Items
                    Combo.Items.Add(item)
                Next
                lastIndex = SelectedIndex
                ShowValue()
            Finally
                Syncing = False
            End Try
        End Sub
    End Class

    ''' <summary>A drop-down list of the rows of Properties.DataSource, showing DisplayMember;
    ''' EditValue is the chosen row's ValueMember (Nothing when none is chosen). EditValue may be set
    ''' before the data source: it is kept and shown once a row holds it.</summary>
    Public Class LookUpEdit
        Inherits BaseEdit

        Private ReadOnly Combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly values As New List(Of Object)

        Public Sub New()
            Attach(Combo)
            AddHandler Combo.SelectedIndexChanged, Sub()
                                                       If Not Syncing AndAlso Combo.SelectedIndex >= 0 Then SetValue(values(Combo.SelectedIndex), False)
                                                   End Sub
        End Sub

        Public Overrides Property Text As String
            Get
                Return Combo.Text
            End Get
            Set(value As String)
            End Set
        End Property

        Public Sub ShowPopup()
            If Combo.IsHandleCreated Then Combo.DroppedDown = True
        End Sub

        Protected Overrides Sub ShowValue()
            Combo.SelectedIndex = values.FindIndex(Function(v) Equals(v, EditValue) OrElse (v IsNot Nothing AndAlso EditValue IsNot Nothing AndAlso v.ToString() = EditValue.ToString()))
        End Sub

        Protected Overrides Sub OnPropertiesChanged()
            Syncing = True
            Try
                values.Clear()
                Combo.Items.Clear()
                Dim rows = DevExpress.Data.ListAccess.GetList(Properties.DataSource)
                If rows IsNot Nothing Then
                    For Each row In rows
                        Dim value = If(String.IsNullOrEmpty(Properties.ValueMember), row, DevExpress.Data.ListAccess.GetField(row, Properties.ValueMember))
                        Dim shown = If(String.IsNullOrEmpty(Properties.DisplayMember), row, DevExpress.Data.ListAccess.GetField(row, Properties.DisplayMember))
                        values.Add(If(TypeOf value Is DBNull, Nothing, value))
                        Combo.Items.Add(If(shown Is Nothing, "", shown.ToString()))
                    Next
                End If
                ShowValue()
            Finally
                Syncing = False
            End Try
        End Sub
    End Class

    ''' <summary>A NumericUpDown; EditValue is a Decimal.</summary>
    Public Class SpinEdit
        Inherits BaseEdit

        ''' <summary>
        ''' The limits are fixed here at plus or minus 999,999,999, and only the shown number is
        ''' clamped, not EditValue; the real editor takes its limits from Properties.MinValue and
        ''' MaxValue and has none while both are zero.
        ''' </summary>
        Private ReadOnly Spin As New NumericUpDown With {.Minimum = -999999999D, .Maximum = 999999999D}

        Public Sub New()
            Attach(Spin)
            SetValue(0D, True)
            AddHandler Spin.ValueChanged, Sub()
                                              If Not Syncing Then SetValue(Spin.Value, False)
                                          End Sub
        End Sub

        Protected Overrides Function NormalizeValue(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return 0D
            Return CDec(value)
        End Function

        Protected Overrides Sub ShowValue()
            Spin.Value = Math.Max(Spin.Minimum, Math.Min(Spin.Maximum, CDec(EditValue)))
        End Sub

        Protected Overrides Sub OnPropertiesChanged()
            Spin.DecimalPlaces = If(Properties.IsFloatValue, 2, 0)
        End Sub
    End Class

    ''' <summary>A CheckBox captioned Properties.Caption; EditValue is a Boolean.</summary>
    Public Class CheckEdit
        Inherits BaseEdit

        Private ReadOnly Box As New CheckBox

        Public Sub New()
            Attach(Box)
            SetValue(False, True)
            AddHandler Box.CheckedChanged, Sub()
                                               If Not Syncing Then SetValue(Box.Checked, False)
                                           End Sub
        End Sub

        Protected Overrides Function NormalizeValue(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return False
            Return CBool(value)
        End Function

        Protected Overrides Sub ShowValue()
            Box.Checked = CBool(EditValue)
        End Sub

        Protected Overrides Sub OnPropertiesChanged()
            Box.Text = Properties.Caption
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Ellipsis
        Combo
    End Enum

    Public Enum BestFitMode
        None
        BestFitResizePopup
    End Enum

    Public Enum CheckBoxStyle
        [Default]
        SvgToggle1
    End Enum

    Public Class EditorButton
        Private m_Visible As Boolean = True
        Friend Changed As Action

        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public Property Kind As ButtonPredefines

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                m_Visible = value
                If Changed IsNot Nothing Then Changed()
            End Set
        End Property
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs

        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub

        Public ReadOnly Property Button As EditorButton
    End Class

    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)

    Public Class CheckBoxOptions
        Public Property Style As CheckBoxStyle
    End Class

    Public Class FormatInfo
        Private m_FormatString As String
        Friend Changed As Action

        Public Property FormatType As FormatType

        Public Property FormatString As String
            Get
                Return m_FormatString
            End Get
            Set(value As String)
                m_FormatString = value
                If Changed IsNot Nothing Then Changed()
            End Set
        End Property
    End Class

    Public Class MaskProperties
        Public Property EditMask As String
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>The settings of an editor (its Properties) or of a grid column's editor: every
    ''' setting the project's editors use. A change of Buttons, Items, MaxLength, Caption,
    ''' DataSource, DisplayMember, ValueMember, IsFloatValue or DisplayFormat reaches the editor.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Friend Changed As Action
        Private m_CalendarTimeProperties As RepositoryItem
        Private m_MaxLength As Integer
        Private m_DataSource As Object
        Private m_DisplayMember, m_ValueMember, m_Caption As String
        Private m_IsFloatValue As Boolean = True

        Public Sub New()
            Buttons.OnChanged = AddressOf RaiseChanged
            Buttons.OnAdded = Sub(b) b.Changed = AddressOf RaiseChanged
            Items.OnChanged = AddressOf RaiseChanged
            DisplayFormat.Changed = AddressOf RaiseChanged
        End Sub

        Public Property Name As String
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Buttons As New NotifyingCollection(Of EditorButton)
        Public ReadOnly Property Items As New NotifyingCollection(Of Object)
        Public ReadOnly Property DisplayFormat As New FormatInfo
        ''' <summary>
        ''' Mask is stored, but no editor in this stub reads it, so typing is never restricted; the
        ''' real editors limit input to EditMask.
        ''' </summary>
        Public ReadOnly Property Mask As New MaskProperties
        Public ReadOnly Property CheckBoxOptions As New CheckBoxOptions
        Public ReadOnly Property ImageOptions As New ImageOptions
        Public Property AllowAnimatedContentChange As Boolean = True
        Public Property CalendarTimeEditing As DefaultBoolean = DefaultBoolean.Default
        ''' <summary>
        ''' NullText is stored, but nothing here shows it; the real editors display NullText while
        ''' EditValue is empty.
        ''' </summary>
        Public Property NullText As String
        Public Property BestFitMode As BestFitMode

        Public ReadOnly Property CalendarTimeProperties As RepositoryItem
            Get
                If m_CalendarTimeProperties Is Nothing Then m_CalendarTimeProperties = New RepositoryItem
                Return m_CalendarTimeProperties
            End Get
        End Property

        Public Property MaxLength As Integer
            Get
                Return m_MaxLength
            End Get
            Set(value As Integer)
                m_MaxLength = value
                RaiseChanged()
            End Set
        End Property

        Public Property IsFloatValue As Boolean
            Get
                Return m_IsFloatValue
            End Get
            Set(value As Boolean)
                m_IsFloatValue = value
                RaiseChanged()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(value As String)
                m_Caption = value
                RaiseChanged()
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                m_DataSource = value
                RaiseChanged()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return m_DisplayMember
            End Get
            Set(value As String)
                m_DisplayMember = value
                RaiseChanged()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return m_ValueMember
            End Get
            Set(value As String)
                m_ValueMember = value
                RaiseChanged()
            End Set
        End Property

        Private Sub RaiseChanged()
            If Changed IsNot Nothing Then Changed()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RaiseChanged()
        End Sub
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem
    End Class

End Namespace
