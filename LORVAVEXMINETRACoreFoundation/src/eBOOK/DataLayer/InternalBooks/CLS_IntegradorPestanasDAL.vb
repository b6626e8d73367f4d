Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace eBook.DataLayer.InternalBooks
''' <summary>
''' The tabs of the integrators, in the "iIntegradorPestanas" book (its header table has the
''' book's name).
''' </summary>
Public Class CLS_IntegradorPestanasDAL

    Private Const TableName As String = "iIntegradorPestanas"
    Private Const SqlReport As String = "SELECT NUM_DOC AS Id, PageName, PageDescription, BookId, ViewId, RelationField, RelationType, CampoPadreRelacional, IdConfiguracion, OrderIndex FROM iIntegradorPestanas WHERE NUM_DOC > 0"

    Public Property ConnectionString As String = [GLOBAL].CONFIG.CONN_STRING_BOOK

    Public Function GetEntityObject(Id As Integer) As CLS_IntegradorPestanasInfo
        Dim List As List(Of CLS_IntegradorPestanasInfo) = Find(New Dictionary(Of String, Object) From {{"NUM_DOC", Id}})
        Return If(List.Count = 0, Nothing, List(0))
    End Function

    ''' <summary>
    ''' The Id of the integrator's tab with that name; 0 when it has none.
    ''' </summary>
    Public Function GetTabId_ByIntregadorIdAndTabName(idIntegrador As Integer, PageName As String) As Integer
        Dim List As List(Of CLS_IntegradorPestanasInfo) = Find(New Dictionary(Of String, Object) From {{"IdConfiguracion", idIntegrador}, {"PageName", PageName}})
        Return If(List.Count = 0, 0, List(0).Id)
    End Function

    Public Function Insert(Info As CLS_IntegradorPestanasInfo) As Integer
        Return CLS_BookTableDAL.InsertRow(ConnectionString, TableName, GetValues(Info))
    End Function

    Public Function Update(Info As CLS_IntegradorPestanasInfo) As Integer
        CLS_BookTableDAL.UpdateRow(ConnectionString, TableName, Info.Id, GetValues(Info))
        Return Info.Id
    End Function

    ''' <summary>
    ''' The tabs equal to Info in every member it sets (texts not empty, numbers not 0).
    ''' </summary>
    Public Function FindBy(Info As CLS_IntegradorPestanasInfo) As List(Of CLS_IntegradorPestanasInfo)
        Dim Filter As New Dictionary(Of String, Object)
        For Each Item As KeyValuePair(Of String, Object) In GetValues(Info)
            If Item.Value IsNot Nothing AndAlso Item.Value.ToString() <> String.Empty AndAlso Item.Value.ToString() <> "0" Then Filter.Add(Item.Key, Item.Value)
        Next
        Return Find(Filter)
    End Function

    Public Function GetSimpleReport() As DataTable
        Return SqlHelper.ExecuteDatatable(SqlReport & " ORDER BY IdConfiguracion, OrderIndex", ConnectionString)
    End Function

    Public Function GetSimpleReportByIdConfig(idConfig As Integer) As DataTable
        Return SqlHelper.ExecuteDatatable(SqlReport & " AND IdConfiguracion = @id ORDER BY OrderIndex", ConnectionString, New SqlParameter("@id", idConfig))
    End Function

    Private Function Find(Filter As Dictionary(Of String, Object)) As List(Of CLS_IntegradorPestanasInfo)
        Dim List As New List(Of CLS_IntegradorPestanasInfo)
        For Each Row As DataRow In CLS_BookTableDAL.SelectRows(ConnectionString, TableName, Filter).Rows
            List.Add(New CLS_IntegradorPestanasInfo With {.Id = CInt(Row("NUM_DOC")), .BookId = ToInt(Row("BookId")), .PageName = Row("PageName").ToString(),
                                                          .PageDescription = Row("PageDescription").ToString(), .RelationField = Row("RelationField").ToString(),
                                                          .RelationType = ToInt(Row("RelationType")), .IdConfiguracion = ToInt(Row("IdConfiguracion")),
                                                          .ViewId = ToInt(Row("ViewId")), .OrderIndex = ToInt(Row("OrderIndex")),
                                                          .CampoPadreRelacional = Row("CampoPadreRelacional").ToString()})
        Next
        Return List
    End Function

    Private Function ToInt(Value As Object) As Integer
        Return If(IsDBNull(Value), 0, CInt(Value))
    End Function

    Private Function GetValues(Info As CLS_IntegradorPestanasInfo) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {{"BookId", Info.BookId}, {"PageName", Info.PageName}, {"PageDescription", Info.PageDescription},
                                                       {"RelationField", Info.RelationField}, {"RelationType", Info.RelationType}, {"IdConfiguracion", Info.IdConfiguracion},
                                                       {"ViewId", Info.ViewId}, {"OrderIndex", Info.OrderIndex}, {"CampoPadreRelacional", Info.CampoPadreRelacional}}
    End Function

End Class
End Namespace
