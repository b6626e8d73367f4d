Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL

Namespace eBook
''' <summary>
''' A standard table with a help (dbTAB_EST): the table, its key field CAMPO1 and the help's title.
''' </summary>
Public Class CLS_TAB_EST

    Public Property CAMPO1 As String = ""
    Friend Property TABLA As String = ""
    Private m_Titulo As String = ""

    Public Sub New(ByVal helpId As Integer)
        Try
            Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT TABLA, CAMPO1, DESCRIPCION FROM dbTAB_EST WHERE ID = @id",
                                                                CONFIG.SystemConnectionString, New SqlParameter("@id", helpId))
            If table.Rows.Count = 0 Then Return
            TABLA = table.Rows(0)("TABLA").ToString().Trim()
            CAMPO1 = table.Rows(0)("CAMPO1").ToString().Trim()
            m_Titulo = table.Rows(0)("DESCRIPCION").ToString().Trim()
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_TAB_EST.New: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' The rows of the table in a pick list; the row chosen, or Nothing.
    ''' </summary>
    Public Function showSimpleHelp() As DataRow
        Try
            Dim rows As DataTable = SqlHelper.ExecuteDatatable("SELECT * FROM " & TABLA & " ORDER BY " & CAMPO1, CONFIG.SystemConnectionString)
            Return LORVAVEX.EVRERA.Funciones.ayudaF4x_(rows, "", m_Titulo, CAMPO1, m_Titulo, "", "", "", "", "", "")
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_TAB_EST.showSimpleHelp: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
