' Immutable wrapper that carries one CLS_BackgroundResponseInfo as the argument of the
' GralCallBack event; the info object is returned through Response exactly as passed in.
Namespace BackgroundTask
Public Class CLS_BackgroundResponse

#Region " PROPERTIES "

    Private ReadOnly ResponseInfo As CLS_BackgroundResponseInfo

#End Region


    Public Sub New(_Response As CLS_BackgroundResponseInfo)
        ResponseInfo = _Response
    End Sub


#Region " GETTERS "

    Public ReadOnly Property Response As CLS_BackgroundResponseInfo
        Get
            Return ResponseInfo
        End Get
    End Property

#End Region

End Class
End Namespace
