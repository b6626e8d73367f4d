Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.BusinessLayer
''' <summary>
''' Virtual books: books whose rows come from another source.
''' </summary>
Public Class CLS_VirtualBook

    Public Enum eSourceType
        ACCESS
    End Enum

    ''' <summary>
    ''' Registers a new virtual book of that source and returns its id.
    ''' </summary>
    Public Shared Function CreateVirtualBook(SourceType As eSourceType) As Integer
        Try
            Return CInt(SqlHelper.ExecuteScalar("INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, VIRTUAL, SOURCETYPE) VALUES (@name, 0, 1, @source); SELECT SCOPE_IDENTITY();",
                                                [GLOBAL].CONFIG.SystemConnectionString,
                                                New SqlParameter("@name", "Virtual " & SourceType.ToString()), New SqlParameter("@source", CInt(SourceType))))
        Catch ex As Exception
            Throw New Exception(String.Format("CreateVirtualBook: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
