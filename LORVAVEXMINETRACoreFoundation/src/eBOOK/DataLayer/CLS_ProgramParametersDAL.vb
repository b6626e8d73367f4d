Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer
Public Class CLS_ProgramParametersDAL

    Public Function GetEntityObjectsList(ProcedureId As Integer) As List(Of CLS_ProgramParametersInfo)
        Dim list As New List(Of CLS_ProgramParametersInfo)
        For Each row As DataRow In SqlHelper.ExecuteDatatable("SELECT ID, PROCEDURE_ID, NAME, PROMPT FROM dbPROCEDURE_PARAMS WHERE PROCEDURE_ID = @id ORDER BY ORDEN, ID",
                                                              [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@id", ProcedureId)).Rows
            list.Add(New CLS_ProgramParametersInfo With {.Id = CInt(row("ID")), .ProcedureId = CInt(row("PROCEDURE_ID")),
                                                         .Name = row("NAME").ToString(), .Prompt = row("PROMPT").ToString()})
        Next
        Return list
    End Function

End Class
End Namespace
