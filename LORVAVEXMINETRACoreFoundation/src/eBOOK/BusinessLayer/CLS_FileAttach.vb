Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Files attached to records, stored in dbFILESATTACH through ConnectionString.
''' </summary>
Public Class CLS_FileAttach

    ''' <summary>
    ''' Read by Save on every call, so set it before saving.
    ''' </summary>
    Public Property ConnectionString As String

    Public Sub Save(ByVal info As CLS_FileAttachInfo)
        Try
            ' FILESIZE comes from FileData.Length, so a 2048-byte file stores 2048, and a Nothing
            ' FileData throws before the insert, rewrapped by the Catch; @data is explicitly typed
            ' VarBinary so that the byte array binds as binary.
            SqlHelper.ExecuteNonQuery("INSERT INTO dbFILESATTACH (PROGRAMSEC, IDSEC, FILENAME, CONTENTTYPE, FILESIZE, FILEDATA, ATTACHDATE) " &
                                      "VALUES (@program, @id, @file, @type, @size, @data, @date)", ConnectionString,
                                      New SqlParameter("@program", info.ProgramSec), New SqlParameter("@id", info.IdSec),
                                      New SqlParameter("@file", info.FileName), New SqlParameter("@type", info.ContentType),
                                      New SqlParameter("@size", info.FileData.Length), New SqlParameter("@data", SqlDbType.VarBinary) With {.Value = info.FileData},
                                      New SqlParameter("@date", info.AttachDate))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_FileAttach.Save: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
