Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace eBook.DataLayer.InternalBooks
''' <summary>
''' The series of the "iMatriculaConfig" book (its header table has the book's name) and their
''' folios: NextFol is the next folio of a series.
''' </summary>
Public Class CLS_MatriculaDal

    Private Const TableName As String = "iMatriculaConfig"

    Public Property ConnectionString As String = [GLOBAL].CONFIG.CONN_STRING_BOOK

    Public Function GetMatriculas(Id As Integer) As CLS_MatriculaInfo
        Return GetFirst("NUM_DOC", Id)
    End Function

    Public Function GetMatriculas(Serie As String) As CLS_MatriculaInfo
        Return GetFirst("Serie", Serie)
    End Function

    Public Function GetMatriculas(Row As DataRow) As CLS_MatriculaInfo
        Return New CLS_MatriculaInfo With {.Id = CInt(Row("NUM_DOC")), .Serie = Row("Serie").ToString(), .Descripcion = Row("Descripcion").ToString(),
                                           .NextFol = If(IsDBNull(Row("NextFol")), 0, CInt(Row("NextFol")))}
    End Function

    ''' <summary>
    ''' Column 0 the id, column 1 the series, column 2 its description.
    ''' </summary>
    Public Function GetSimpleHelpTable() As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT NUM_DOC AS ID, Serie, Descripcion FROM iMatriculaConfig WHERE NUM_DOC > 0 ORDER BY Serie", ConnectionString)
    End Function

    ''' <summary>
    ''' Returns the new series' Id.
    ''' </summary>
    Public Function Insert(MatriculaInfo As CLS_MatriculaInfo) As Integer
        Return CLS_BookTableDAL.InsertRow(ConnectionString, TableName, GetValues(MatriculaInfo))
    End Function

    Public Function Update(MatriculaInfo As CLS_MatriculaInfo) As Integer
        CLS_BookTableDAL.UpdateRow(ConnectionString, TableName, MatriculaInfo.Id, GetValues(MatriculaInfo))
        Return MatriculaInfo.Id
    End Function

#Region "Folios"
    ''' <summary>
    ''' Takes the series' folio (returned) and moves NextFol on by one; 0 for an unknown series.
    ''' </summary>
    Public Function UpdateFol(Serie As String) As Integer
        Return RunFolio("UPDATE iMatriculaConfig SET NextFol = NextFol + 1 WHERE Serie = @serie; SELECT NextFol - 1 FROM iMatriculaConfig WHERE Serie = @serie", Serie)
    End Function

    ''' <summary>
    ''' Gives the last folio taken back: NextFol goes back by one and is returned.
    ''' </summary>
    Public Function DescuentaFolio(Serie As String) As Integer
        Return RunFolio("UPDATE iMatriculaConfig SET NextFol = NextFol - 1 WHERE Serie = @serie; SELECT NextFol FROM iMatriculaConfig WHERE Serie = @serie", Serie)
    End Function

    Public Function GetFolio(Serie As String) As Integer
        Return RunFolio("SELECT NextFol FROM iMatriculaConfig WHERE Serie = @serie", Serie)
    End Function

    Private Function RunFolio(Sql As String, Serie As String) As Integer
        Dim Folio As Object = SqlHelper.ExecuteScalar(Sql, ConnectionString, New SqlParameter("@serie", Serie))
        Return If(Folio Is Nothing OrElse IsDBNull(Folio), 0, CInt(Folio))
    End Function
#End Region

    Private Function GetFirst(Column As String, Value As Object) As CLS_MatriculaInfo
        Dim Table As DataTable = CLS_BookTableDAL.SelectRows(ConnectionString, TableName, New Dictionary(Of String, Object) From {{Column, Value}})
        Return If(Table.Rows.Count = 0, Nothing, GetMatriculas(Table.Rows(0)))
    End Function

    Private Function GetValues(Info As CLS_MatriculaInfo) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {{"Serie", Info.Serie}, {"Descripcion", Info.Descripcion}, {"NextFol", Info.NextFol}}
    End Function

End Class
End Namespace
