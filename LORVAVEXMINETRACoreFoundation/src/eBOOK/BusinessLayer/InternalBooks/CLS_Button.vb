Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' Process buttons stored for a program section; forwards to CLS_ButtonDAL.
''' </summary>
Public Class CLS_Button

    Dim m_DAL As New DataLayer.InternalBooks.CLS_ButtonDAL

    Public Function FindBy(Info As CLS_ButtonInfo) As List(Of CLS_ButtonInfo)
        Try
            Return m_DAL.FindBy(Info)
        Catch ex As Exception
            Throw New Exception(String.Format("FindBy: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
