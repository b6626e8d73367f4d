Imports System.IO
Imports System.Text.RegularExpressions
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks

Namespace Chk_Net
''' <summary>
''' Verification of the program's tables.
''' </summary>
Public Class CLS_ChkNet

    ''' <summary>
    ''' Runs the schema script (Lorvavex.sql beside the program) through the system connection,
    ''' one batch per GO line: what is missing is created and what exists is left. Then each internal
    ''' book is made at its Version (book, header table, fields), and the months are seeded and
    ''' their F4 help registered (neither twice).
    ''' </summary>
    Public Shared Sub ChkNetVerifyTables()
        Try
            Dim script As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(CLS_ChkNet).Assembly.Location), "Lorvavex.sql"))
            For Each batch As String In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim() <> String.Empty Then SqlHelper.ExecuteNonQuery(batch, [GLOBAL].CONFIG.SystemConnectionString)
            Next
            For Each Book As Object In New Object() {New CLS_MatriculaBAL, New CLS_PolicyFieldConfigBAL, New CLS_IntegradorPestanasBAL, New CLS_MesesBAL, New CLS_ProductoSatelliteBAL}
                Book.GetBookStructure(Book.GetType().Assembly.GetName().Name).CreateOrUpdate(Book.Version)
            Next
            With New CLS_MesesBAL
                .InsertaRegistrosDefault()
                .CreateOrUpdateHelperMonths()
            End With
        Catch ex As Exception
            Throw New Exception(String.Format("ChkNetVerifyTables: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
