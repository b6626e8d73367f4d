Imports System.ComponentModel
Imports System.Threading

Namespace BackgroundTask
''' <summary>
''' Runs a caller-supplied thread in the background and raises GralCallBack through the
''' SynchronizationContext captured at construction, so handlers run on the UI thread when the
''' instance is built there.
''' </summary>
Public Class CLS_BackgroundCallBack

#Region " SINGLETON "

#Region " PROPERTIES "

    Private m_CancellationPending As Boolean

#End Region

#End Region

#Region " EVENTS "

    ''' <summary>
    ''' Generic response: al finalizar la tarea se llama a un evento para notificar el resultado.
    ''' </summary>
    Public Event GralCallBack As EventHandler(Of CLS_BackgroundResponse)

#End Region

#Region " PROPERTIES "

    ''' <summary>
    ''' Objeto que disparará el evento cuando se llame al método FireEvent.
    ''' </summary>
    Public Property obj As Object

    ''' <summary>
    ''' Hilo que se pondrá en marcha al llamar al método RunMethod
    ''' </summary>
    Public Property ThreadToRun As Thread

    ''' <summary>
    '''     Gets a value indicating whether this <see cref = "CLS_BackgroundCallBack" /> instance is cancellation pending.
    ''' </summary>
    ''' <value>
    '''     <c>true</c> if is cancellation pending; otherwise, <c>false</c>.
    ''' </value>
    Public ReadOnly Property CancellationPending As Boolean
        Get
            Return m_CancellationPending
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Construct on the UI thread. On a plain worker thread AsyncOperationManager gives a default
    ''' context whose Post runs handlers on the thread pool.
    ''' </summary>
    Public Sub New()
        ' This field "grabs" a reference to the current SynchronizationContext,
        ' which we can then use to post a completed event.
        SyncContext = AsyncOperationManager.SynchronizationContext
    End Sub

    Public Sub New(_obj As Object)
        obj = _obj

        ' This field "grabs" a reference to the current SynchronizationContext,
        ' which we can then use to post a completed event.
        SyncContext = AsyncOperationManager.SynchronizationContext
    End Sub

    Public ReadOnly SyncContext As SynchronizationContext

#Region " METHODS "

    ''' <summary>
    ''' The sender is obj when set, otherwise this instance, so a handler can tell whose task
    ''' finished.
    ''' </summary>
    Private Sub TriggerGralCallBack(response As CLS_BackgroundResponse)
        ' this is the call to actually raise the event 
        RaiseEvent GralCallBack(If((obj IsNot Nothing), obj, Me), response)
    End Sub

#End Region

#Region " THREADS "

    Public Sub RunMethod()
        ' if the thread has previously been set,
        ' run it from here
        m_CancellationPending = False

        ' With no thread set, this only clears the cancel flag and nothing runs.
        If ThreadToRun IsNot Nothing Then
            ' Background, so a task still running does not keep the process alive after the main
            ' form closes.
            ThreadToRun.IsBackground = True
            ' A Thread can be started once only; reusing the same thread in a later RunMethod
            ' throws ThreadStateException.
            ThreadToRun.Start()
        End If
    End Sub

    Public Sub RunMethod(_ThreadToRun As Thread)
        ' start a new thread to run the time-consuming method.
        ' (If you want an even more sophisticated 
        ' solution, you could look into the .NET 3.5 asynchronous
        ' programming model, and expose the BeginXXX/EndXXX methods) - but
        ' that is more appropriate for time-consuming calls rather
        ' than those that are CPU-starving (like threads); those advanced 
        ' methods are more often used for I/O intensive async programming.)
        ThreadToRun = _ThreadToRun

        RunMethod()
    End Sub

    ''' <summary>
    ''' Llama al evento GralCallBack desde el hilo que corresponde
    ''' </summary>
    ''' <param name="ResponseInfo">Información de respuesta</param>
    Public Sub FireEvent(ResponseInfo As CLS_BackgroundResponseInfo)
        ' Post returns at once and the handler runs later on the captured context. ResponseInfo is
        ' passed by reference, so the worker should not change it after firing.
        SyncContext.Post(Sub() TriggerGralCallBack(New CLS_BackgroundResponse(ResponseInfo)), Nothing)
    End Sub

    Public Sub CancelTask()
        ' Cancellation is cooperative: the running method must poll CancellationPending, and
        ' nothing here stops the thread.
        m_CancellationPending = True
    End Sub

    Public Sub Abort()
        'highly unrecommended, but an option.
        ThreadToRun.Abort()
    End Sub

#End Region

End Class
End Namespace
