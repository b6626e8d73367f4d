' Tests the date field CTRL_FECHA on a real, shown form beside a second text box. Each test builds
' the control through Host. Type focuses a control, sets its text, then moves the focus to the
' other box, so whatever the field does on losing focus takes place. The constructor forces en-US
' so dates read as month/day. Dispose puts both saved cultures back and disposes the form.
Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.eBook
Imports Xunit

''' <summary>
''' CTRL_FECHA, the date field of a book's document, on a host form with one other text box to
''' take the focus.
''' </summary>
Public Class DateFieldTests
    Implements IDisposable

    ''' <summary>
    ''' Both cultures are captured as fields before the constructor body replaces them, so Dispose
    ''' can restore them.
    ''' </summary>
    Private ReadOnly culture As CultureInfo = Thread.CurrentThread.CurrentCulture, appCulture As CultureInfo = Application.CurrentCulture
    Private ReadOnly frm As New Form
    Private ReadOnly other As New TextBox With {.Location = New Point(0, 60)}
    Private ctrl As CTRL_FECHA

    Public Sub New()
        ' Mono keeps Application.CurrentCulture apart from the thread's culture: both are set.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Application.CurrentCulture = Thread.CurrentThread.CurrentCulture
    End Sub

    ''' <summary>
    ''' The field is always named FEC_ALTA with type FECHA. Id, DefaultValue and HourType are the
    ''' only parts that vary between tests.
    ''' </summary>
    Private Function Host(id As Integer, Optional defaultValue As String = "", Optional hourType As Boolean = False) As CTRL_FECHA
        Dim field As New CLS_Template_Fields With {.Id = id, .FieldName = "FEC_ALTA", .FieldType = "FECHA", .DefaultValue = defaultValue, .HourType = hourType}
        ctrl = New CTRL_FECHA(field, New CLS_Book_Document) With {.Name = "FEC_ALTA"}
        frm.Controls.AddRange(New Control() {ctrl, other})
        ' WinForms gives focus only to visible controls, so the form must be shown for Type's
        ' Focus calls to work.
        frm.Show()
        Return ctrl
    End Function

    Private Sub Type(target As Control, text As String)
        target.Focus()
        target.Text = text
        other.Focus()
    End Sub

    <Fact>
    Public Sub DefaultHoy_ShowsToday_AndClearControlPutsItBack()
        Host(1, "HOY")
        ' With DefaultValue "HOY", both the editor text and its date are expected to be today.
        Assert.Equal(Today.ToShortDateString, ctrl.dtpField.Text)
        Assert.Equal(Today, ctrl.dtpField.DateTime.Date)
        ctrl.txtField.Text = "1/2/2000"
        ctrl.ClearControl()
        Assert.Equal(Today.ToShortDateString, ctrl.txtField.Text)
    End Sub

    <Fact>
    Public Sub ClearControl_KeepsTheTextOfATimeField()
        Host(1, "HOY", True)
        ' A time field (HourType True) keeps its typed text through ClearControl, unlike the date
        ' case above.
        ctrl.txtField.Text = "10:15 AM"
        ctrl.ClearControl()
        Assert.Equal("10:15 AM", ctrl.txtField.Text)
    End Sub

    <Fact>
    Public Sub TypedDate_KeepsTheTimeOfTheLastPickedValue_ANonDateCancels()
        Host(0)
        ' The time comes from the picker and the date from the text. Picking 3/1/2020 2:30 PM and
        ' then typing 3/14/2020 gives 3/14/2020 2:30 PM.
        Type(ctrl.dtpField, "3/1/2020 2:30 PM")
        Type(ctrl.txtField, "3/14/2020")
        Assert.Equal(#3/14/2020 2:30:00 PM#, ctrl.dtpField.Value)
        Assert.Equal("3/14/2020", ctrl.txtField.Text)
        Assert.True(other.Focused)

        ' Text that is not a date sets the same message on the ErrorProvider and on the editor.
        ' The focus stays in the field and the picker keeps 3/14/2020 2:30 PM.
        Type(ctrl.txtField, "mañana")
        Assert.Equal("Debe teclear una fecha válida", ctrl.ErrorProvider1.GetError(ctrl))
        Assert.Equal("Debe teclear una fecha válida", ctrl.txtField.ErrorText)
        Assert.False(other.Focused)
        Assert.Equal(#3/14/2020 2:30:00 PM#, ctrl.dtpField.Value)
    End Sub

    <Fact>
    Public Sub EmptiedEditor_LeavesTheFieldEmpty()
        Host(0)
        Type(ctrl.dtpField, "3/1/2020 2:30 PM")
        ' Emptying the picker makes EditValue the empty string, while TempDateTime still holds the
        ' last picked value.
        Type(ctrl.dtpField, "")
        Assert.Equal("", ctrl.EditValue)
        Assert.Equal(#3/1/2020 2:30:00 PM#, ctrl.dtpField.TempDateTime)
    End Sub

    <Fact>
    Public Sub InitDefaultValue_TakesTheDateFromTheQueryStringAndTheTable()
        Host(1)
        ' The key fec_alta matches the field name FEC_ALTA despite the case. The other pairs are
        ' ignored, and the text keeps the query string's form 03/14/2020.
        ctrl.InitDefaultValue("&OTRO=1&fec_alta=03/14/2020&X=2")
        Assert.Equal(#3/14/2020#, ctrl.dtpField.Value)
        Assert.Equal("03/14/2020", ctrl.txtField.Text)
        ' A value from the table is shown in en-US short date form, so April 15 becomes 4/15/2021
        ' without leading zeros.
        ctrl.InitDefaultValue(New Hashtable From {{"FEC_ALTA", #4/15/2021#}})
        Assert.Equal(#4/15/2021#, ctrl.dtpField.Value)
        Assert.Equal("4/15/2021", ctrl.txtField.Text)
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, so each test starts with the original cultures and a
    ''' new form.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        Thread.CurrentThread.CurrentCulture = culture
        Application.CurrentCulture = appCulture
    End Sub

End Class
