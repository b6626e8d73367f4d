Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks

Namespace eBook.DataLayer.InternalBooks
''' <summary>
''' The tabs of the integrator configurations (dbINTEGRATORPAGES) and their field relations
''' (dbINTEGRATORPAGEFIELDS, by PAGEID).
''' </summary>
Public Class CLS_IntegratorPage_DAL

    Private Const Columns As String = "CONFIGURATIONKEY, NAME, DESCRIPTION, BOOKNAME, VIEWKEY, ORDERINDEX, PAGETYPE, RELATIONTYPE, REPORTKEY, REPORTTYPE, IMPORTEXPORTEXCEL"

    Public Sub Save(Info As CLS_IntegratorPage_Info)
        Dim cs As String = [GLOBAL].CONFIG.SystemConnectionString
        Dim Values As Object() = {Info.ConfigurationKey, Info.Name, Info.Description, Info.BookName, Info.ViewKey, Info.OrderIndex, CInt(Info.PageType),
                                  CInt(Info.RelationType), Info.ReportKey, CInt(Info.ReportType), Info.ImportExportExcel}
        Dim Names As String() = Columns.Split(","c).Select(Function(c) c.Trim()).ToArray()
        Dim Parameters As New List(Of SqlParameter) From {New SqlParameter("@id", Info.Id)}
        For i As Integer = 0 To Names.Length - 1
            Parameters.Add(New SqlParameter("@" & Names(i), If(Values(i), DBNull.Value)))
        Next
        If Info.Id <= 0 Then
            Info.Id = CInt(SqlHelper.ExecuteScalar(String.Format("INSERT INTO dbINTEGRATORPAGES ({0}) VALUES (@{1}); SELECT SCOPE_IDENTITY();", Columns, String.Join(", @", Names)),
                                                   cs, Parameters.ToArray()))
        Else
            SqlHelper.ExecuteNonQuery(String.Format("UPDATE dbINTEGRATORPAGES SET {0} WHERE ID = @id", String.Join(", ", Names.Select(Function(n) n & " = @" & n))),
                                      cs, Parameters.ToArray())
        End If
        SqlHelper.ExecuteNonQuery("DELETE FROM dbINTEGRATORPAGEFIELDS WHERE PAGEID = @id", cs, New SqlParameter("@id", Info.Id))
        If Info.FieldsRelations Is Nothing Then Return
        For Each Relation As CLS_IntegratorPage_Info.CLS_FieldRelation_Info In Info.FieldsRelations
            SqlHelper.ExecuteNonQuery("INSERT INTO dbINTEGRATORPAGEFIELDS (PAGEID, FIELDNAME, PARENTFIELDNAME) VALUES (@id, @field, @parent)", cs, New SqlParameter("@id", Info.Id),
                                      New SqlParameter("@field", If(Relation.FieldName, "")), New SqlParameter("@parent", If(Relation.ParentFieldName, "")))
        Next
    End Sub

    Public Function PageExists(ConfigurationKey As String, Name As String) As Boolean
        Return CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM dbINTEGRATORPAGES WHERE CONFIGURATIONKEY = @key AND LTRIM(RTRIM(NAME)) = @name", [GLOBAL].CONFIG.SystemConnectionString,
                                            New SqlParameter("@key", If(ConfigurationKey, "")), New SqlParameter("@name", If(Name, "").Trim()))) > 0
    End Function

End Class
End Namespace
