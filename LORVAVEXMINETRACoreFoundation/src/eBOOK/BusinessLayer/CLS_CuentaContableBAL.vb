Namespace eBook.BusinessLayer
''' <summary>
''' Reports of the accounting books; forwards to CLS_CuentaContableDAL.
''' </summary>
Public Class CLS_CuentaContableBAL

    ''' <summary>
    ''' Made with each BAL instance; all three public methods share it.
    ''' </summary>
    Dim m_DAL As New DataLayer.CLS_CuentaContableDAL

    ''' <summary>
    ''' The three public report methods differ only in name; each passes the same five arguments
    ''' unchanged to GetOrCreateReport, so they all find or create a report in the same way.
    ''' </summary>
    Public Function GetOrCreateAuxiliarMensualDeptoReport(ReportName As String, BookCuenta As String, BookDepto As String, BookSaldo As String, BookPoliza As String) As Integer
        Return GetOrCreateReport(ReportName, BookCuenta, BookDepto, BookSaldo, BookPoliza)
    End Function

    Public Function GetOrCreateAuxiliarAnualDeptoNivelReport(ReportName As String, BookCuenta As String, BookDepto As String, BookSaldo As String, BookPoliza As String) As Integer
        Return GetOrCreateReport(ReportName, BookCuenta, BookDepto, BookSaldo, BookPoliza)
    End Function

    Public Function GetOrCreateAuxiliarMensualDeptoNivelReport(ReportName As String, BookCuenta As String, BookDepto As String, BookSaldo As String, BookPoliza As String) As Integer
        Return GetOrCreateReport(ReportName, BookCuenta, BookDepto, BookSaldo, BookPoliza)
    End Function

    ''' <summary>
    ''' Returns the integer the DAL gives for ReportName and the four book names; a failure comes
    ''' back as a new exception whose message starts with GetOrCreateReport, without the original
    ''' exception's type.
    ''' </summary>
    Private Function GetOrCreateReport(ReportName As String, BookCuenta As String, BookDepto As String, BookSaldo As String, BookPoliza As String) As Integer
        Try
            Return m_DAL.GetOrCreateReport(ReportName, BookCuenta, BookDepto, BookSaldo, BookPoliza)
        Catch ex As Exception
            Throw New Exception(String.Format("GetOrCreateReport: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
