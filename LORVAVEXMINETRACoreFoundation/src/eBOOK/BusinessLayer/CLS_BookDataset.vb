Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' The rows of a book's header table that match a filter; rows added to HeaderTable are written
''' by Update. HeaderTable is Nothing when the book does not exist.
''' </summary>
Public Class CLS_BookDataset

    Private m_Book As CLS_BookInfo

    Public ReadOnly Property HeaderTable As DataTable

    Public Sub New(BookName As String, Filter As String)
        Try
            m_Book = New CLS_Book().GetBook(BookName)
            If m_Book Is Nothing Then Return
            Dim Data As New CLS_DATA([GLOBAL].CONFIG.CONN_STRING_BOOK)
            Data.SetDataAdapter_(String.Format("SELECT * FROM [{0}] WHERE {1}", m_Book.HeaderTableName, Filter))
            _HeaderTable = New DataTable(m_Book.HeaderTableName)
            Data.DataAdapter.Fill(_HeaderTable)
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_BookDataset: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the added rows (their own columns, the system ones are filled) and sets NUM_DOC.
    ''' </summary>
    Public Sub Update()
        Try
            For Each Row As DataRow In HeaderTable.Select(String.Empty, String.Empty, DataViewRowState.Added)
                Dim Values As New Dictionary(Of String, Object)
                For Each Column As DataColumn In HeaderTable.Columns
                    If Not ModFunciones.isReservedName(Column.ColumnName) AndAlso Not IsDBNull(Row(Column)) Then Values(Column.ColumnName) = Row(Column)
                Next
                Row("NUM_DOC") = DataLayer.CLS_BookTableDAL.InsertRow([GLOBAL].CONFIG.CONN_STRING_BOOK, m_Book.HeaderTableName, Values)
            Next
            HeaderTable.AcceptChanges()
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_BookDataset.Update: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
