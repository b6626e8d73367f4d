Imports LORVAVEX.EVRERA
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace eBook.DataLayer.InternalBooks
''' <summary>
''' The products of the "ProductosSatelite" book (its header table has the book's name).
''' </summary>
Public Class CLS_ProductoSatelliteDAL

    Public Function GetProductos() As List(Of CLS_ProductoSatelliteInfo)
        Dim list As New List(Of CLS_ProductoSatelliteInfo)
        For Each row As DataRow In CLS_BookTableDAL.SelectRows([GLOBAL].CONFIG.CONN_STRING_BOOK, "ProductosSatelite", New Dictionary(Of String, Object)).Rows
            list.Add(New CLS_ProductoSatelliteInfo With {.Name = row("Name").ToString(), .ExeFile = row("ExeFile").ToString()})
        Next
        Return list
    End Function

End Class
End Namespace
