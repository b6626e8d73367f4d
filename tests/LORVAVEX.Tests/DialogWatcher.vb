Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Test helper: while it lives, closes every modal window that opens on the test's thread,
''' recording the text of message boxes and the type of other dialogs. A handler given for a
''' dialog type works the dialog instead of closing it; it runs with no SynchronizationContext,
''' as under Mono a WCF call (the mail screens ask the configuration service) made on a thread
''' whose context is WinForms' at times never returns and ends in a time-out.
''' </summary>
Public Class DialogWatcher
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>Answer given to message boxes.</summary>
    Public Property Answer As DialogResult = DialogResult.OK
    Public ReadOnly Handlers As New Dictionary(Of String, Action(Of Form))

    Private WithEvents m_Timer As New Timer With {.Interval = 50}
    Private ReadOnly m_Worked As New HashSet(Of Form)

    Public Sub New()
        m_Timer.Start()
    End Sub

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse m_Worked.Contains(f) Then Continue For
            m_Worked.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(CStr(field.GetValue(f)))
                f.DialogResult = Answer
            ElseIf Handlers.ContainsKey(f.GetType().Name) Then
                Dialogs.Add(f.GetType().Name)
                Dim context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
                Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
                Try
                    Handlers(f.GetType().Name)(f)
                Finally
                    Threading.SynchronizationContext.SetSynchronizationContext(context)
                End Try
            Else
                Dialogs.Add(f.GetType().Name)
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub

End Class
