Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer.InternalBooks
Public Class CLS_DashboardDAL

    ''' <summary>
    ''' The id of the dashboard of that name; 0 when absent.
    ''' </summary>
    Public Function GetId(Name As String) As Integer
        Dim id As Object = SqlHelper.ExecuteScalar("SELECT ID FROM dbDASHBOARDS WHERE NAME = @name", [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@name", If(Name, "")))
        Return If(id Is Nothing OrElse IsDBNull(id), 0, CInt(id))
    End Function

    ''' <summary>
    ''' The query parameters of the dashboard's XML, each name once.
    ''' </summary>
    Public Function GetDashboardsVariables(Id As Integer) As List(Of CLS_ReportQuestionInfo)
        Dim xml As Object = SqlHelper.ExecuteScalar("SELECT XMLCONTENT FROM dbDASHBOARDS WHERE ID = @id", [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@id", Id))
        Dim variables As New List(Of CLS_ReportQuestionInfo)
        If xml Is Nothing OrElse IsDBNull(xml) Then Return variables
        For Each parameter In XDocument.Parse(xml.ToString()).Descendants("Query").Elements("Parameter")
            Dim name As String = parameter.Attribute("Name").Value
            If Not variables.Exists(Function(v) String.Equals(v.Name, name, StringComparison.OrdinalIgnoreCase)) Then
                variables.Add(New CLS_ReportQuestionInfo With {.Name = name, .Type = parameter.Attribute("Type")?.Value})
            End If
        Next
        Return variables
    End Function

    ''' <summary>
    ''' Column 0 the id, column 1 the dashboard's name.
    ''' </summary>
    Public Function GetSimpleTable() As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT ID, NAME FROM dbDASHBOARDS ORDER BY NAME", [GLOBAL].CONFIG.SystemConnectionString)
    End Function

End Class
End Namespace
