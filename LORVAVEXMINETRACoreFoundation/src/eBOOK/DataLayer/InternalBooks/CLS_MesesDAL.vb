Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.DataLayer.InternalBooks
''' <summary>
''' The months of the "Meses" book (its header table has the book's name).
''' </summary>
Public Class CLS_MesesDAL

    ''' <summary>
    ''' Column 0 the month's number, column 1 its name, in month order.
    ''' </summary>
    Public Shared Function GetSimpleHelpTable() As DataTable
        Return SqlHelper.ExecuteDatatable("SELECT NumeroMes, NombreMes FROM Meses WHERE NUM_DOC > 0 ORDER BY NumeroMes", [GLOBAL].CONFIG.CONN_STRING_BOOK)
    End Function

End Class
End Namespace
