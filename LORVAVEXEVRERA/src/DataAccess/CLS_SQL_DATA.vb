Imports System.Data.SqlClient

Namespace DataAccess
''' <summary>
''' Adapter over one SQL Server connection string; callers set the select command and fill tables.
''' </summary>
Public Class CLS_SQL_DATA

#Region " PROPERTIES "

    Public Property DataAdapter As SqlDataAdapter

#End Region

    Public Sub New(ConnectionString As String)
        DataAdapter = New SqlDataAdapter(New SqlCommand(String.Empty, New SqlConnection(ConnectionString)))
    End Sub

#Region " METHODS "

    ''' <summary>
    ''' Sets the select command of the adapter; nothing runs until Fill.
    ''' </summary>
    Public Sub SetDataAdapter_(Sql As String)
        DataAdapter.SelectCommand.CommandText = Sql
    End Sub

#End Region

End Class
End Namespace
