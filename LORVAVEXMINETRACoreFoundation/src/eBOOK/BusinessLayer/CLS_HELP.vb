Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' The F4 helps (dbTAB_EST); forwards to CLS_HelpDAL.
''' </summary>
Public Class CLS_HELP

    Dim m_DAL As New DataLayer.CLS_HelpDAL

    ''' <summary>
    ''' The id of the help with that description; 0 when there is none.
    ''' </summary>
    Public Function GetHelpId(Description As String) As Integer
        Try
            Return m_DAL.GetHelpId(Description)
        Catch ex As Exception
            Throw New Exception(String.Format("GetHelpId: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Inserts the help when its Id is 0, else updates it; returns its id.
    ''' </summary>
    Public Function Save(Info As CLS_TabEstInfo) As Integer
        Try
            Return m_DAL.Save(Info)
        Catch ex As Exception
            Throw New Exception(String.Format("Save: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The helps with the Description (and the Code, when given) of Info.
    ''' </summary>
    Public Function FindBy(Info As CLS_TabEstInfo) As List(Of CLS_TabEstInfo)
        Try
            Return m_DAL.FindBy(Info)
        Catch ex As Exception
            Throw New Exception(String.Format("FindBy: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
