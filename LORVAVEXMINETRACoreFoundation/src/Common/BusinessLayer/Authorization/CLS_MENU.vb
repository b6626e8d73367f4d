Namespace Common.BusinessLayer.Authorization
''' <summary>
''' The menu options of the products; forwards to CLS_MenuDAL.
''' </summary>
Public Class CLS_MENU

    Dim MenuDAL As New Common.DataLayer.Authorization.CLS_MenuDAL()

    Public Function GetProgramCodes(ProgramCode As String) As DataTable
        Try
            Return MenuDAL.GetProgramCodes(ProgramCode)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProgramCodes: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
