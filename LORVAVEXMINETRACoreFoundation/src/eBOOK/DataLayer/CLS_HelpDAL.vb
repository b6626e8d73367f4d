Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer
Public Class CLS_HelpDAL

    Public Function GetHelpId(Description As String) As Integer
        Dim Id As Object = SqlHelper.ExecuteScalar("SELECT ID FROM dbTAB_EST WHERE DESCRIPCION = @description", [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@description", Description))
        Return If(Id Is Nothing OrElse IsDBNull(Id), 0, CInt(Id))
    End Function

    Public Function Save(Info As CLS_TabEstInfo) As Integer
        Dim Parameters As SqlParameter() = {New SqlParameter("@id", Info.Id), New SqlParameter("@code", Info.Code), New SqlParameter("@description", Info.Description),
                                            New SqlParameter("@table", Info.TableName), New SqlParameter("@field1", Info.Field1), New SqlParameter("@header1", Info.Header1),
                                            New SqlParameter("@field2", Info.Field2), New SqlParameter("@header2", Info.Header2), New SqlParameter("@status", CInt(Info.Status))}
        If Info.Id = 0 Then
            Return CInt(SqlHelper.ExecuteScalar("INSERT INTO dbTAB_EST (CODIGO, DESCRIPCION, TABLA, CAMPO1, ENCABEZADO1, CAMPO2, ENCABEZADO2, ESTATUS) " &
                                                "VALUES (@code, @description, @table, @field1, @header1, @field2, @header2, @status); SELECT SCOPE_IDENTITY();",
                                                [GLOBAL].CONFIG.SystemConnectionString, Parameters))
        End If
        SqlHelper.ExecuteNonQuery("UPDATE dbTAB_EST SET CODIGO = @code, DESCRIPCION = @description, TABLA = @table, CAMPO1 = @field1, ENCABEZADO1 = @header1, " &
                                  "CAMPO2 = @field2, ENCABEZADO2 = @header2, ESTATUS = @status WHERE ID = @id", [GLOBAL].CONFIG.SystemConnectionString, Parameters)
        Return Info.Id
    End Function

    Public Function FindBy(Info As CLS_TabEstInfo) As List(Of CLS_TabEstInfo)
        Dim List As New List(Of CLS_TabEstInfo)
        For Each Row As DataRow In SqlHelper.ExecuteDatatable("SELECT * FROM dbTAB_EST WHERE DESCRIPCION = @description AND (@code = '' OR CODIGO = @code) ORDER BY ID",
                                                              [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@description", Info.Description),
                                                              New SqlParameter("@code", If(Info.Code, String.Empty))).Rows
            List.Add(New CLS_TabEstInfo With {.Id = CInt(Row("ID")), .Code = Row("CODIGO").ToString(), .Description = Row("DESCRIPCION").ToString(),
                                              .TableName = Row("TABLA").ToString(), .Field1 = Row("CAMPO1").ToString(), .Header1 = Row("ENCABEZADO1").ToString(),
                                              .Field2 = Row("CAMPO2").ToString(), .Header2 = Row("ENCABEZADO2").ToString(),
                                              .Status = If(IsDBNull(Row("ESTATUS")), CLS_TabEstInfo.eStatus.Inactivo, CInt(Row("ESTATUS")))})
        Next
        Return List
    End Function

End Class
End Namespace
