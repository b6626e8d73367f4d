Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer
''' <summary>
''' The reports (dbREPORTS) and their variables (dbREPORTVARIABLES, by REPORTID).
''' </summary>
Public Class CLS_ReportDAL

    ''' <summary>
    ''' The id of the report of that name; 0 when absent.
    ''' </summary>
    Public Function GetId(Name As String) As Integer
        Dim id As Object = SqlHelper.ExecuteScalar("SELECT ID FROM dbREPORTS WHERE NAME = @name", [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@name", If(Name, "")))
        Return If(id Is Nothing OrElse IsDBNull(id), 0, CInt(id))
    End Function

    Public Function GetReportVariables(Id As Integer) As List(Of CLS_ReportQuestionInfo)
        Dim variables As New List(Of CLS_ReportQuestionInfo)
        For Each row As DataRow In SqlHelper.ExecuteDatatable("SELECT NAME, TYPE FROM dbREPORTVARIABLES WHERE REPORTID = @id ORDER BY ID", [GLOBAL].CONFIG.SystemConnectionString,
                                                              New SqlParameter("@id", Id)).Rows
            variables.Add(New CLS_ReportQuestionInfo With {.Name = row("NAME").ToString(), .Type = row("TYPE").ToString()})
        Next
        Return variables
    End Function

    ''' <summary>
    ''' Column 0 the id, column 1 the report's name.
    ''' </summary>
    Public Function GetSimpleHelpTable() As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT ID, NAME FROM dbREPORTS ORDER BY NAME", [GLOBAL].CONFIG.SystemConnectionString)
    End Function

End Class
End Namespace
