Imports System.Windows.Forms

Namespace Common
''' <summary>
''' An option of the menu chosen by its code; the derived class runs it.
''' </summary>
Public MustInherit Class BaseMenuOptions

    Protected m_OptionKeys As String
    Protected m_ParameterList As New List(Of String)

    ''' <summary>
    ''' Form that opens the option's screens as MDI children; Nothing opens them as dialogs.
    ''' </summary>
    Public Property ParentForm As Form

    Public ReadOnly Property ParameterList As List(Of String)
        Get
            Return m_ParameterList
        End Get
    End Property

    Public Sub New(OptionKeys As String)
        m_OptionKeys = OptionKeys
    End Sub

    Public MustOverride Sub PerformOption()

End Class
End Namespace
