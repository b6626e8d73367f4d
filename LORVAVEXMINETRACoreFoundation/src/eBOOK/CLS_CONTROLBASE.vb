Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL

Namespace eBook
''' <summary>
''' One capture field of a template: its general row (dbDOC_GRL01), and the row of its kind for a
''' key (dbDOC_CVE02) or a number (dbDOC_NUM03).
''' </summary>
Public Class CLS_CONTROLBASE

    ''' <summary>
    ''' Insert compares this after Trim with "CLAVE" and "NUMERO" but stores it untrimmed in TIPO;
    ''' any other value writes only the general row.
    ''' </summary>
    Public Property TipoCampo As String = ""
    Public Property ID_Plantilla As Integer
    Public Property Descripcion As String = ""
    Public Property Location As System.Drawing.Point
    Public Property TabIndex As Integer
    Public Property Width As Integer
    Public Property Nombre As String = ""
    ''' <summary>
    ''' Letra and OrdenCalculo reach the database only for a NUMERO field, in dbDOC_NUM03.
    ''' </summary>
    Public Property Letra As String = ""
    Public Property OrdenCalculo As Integer

    Public Sub Insert()
        Try
            ' The general row always comes first; the kind-specific insert is appended to the same
            ' text, so both run in one call.
            Dim sql As String = "INSERT INTO dbDOC_GRL01 (CVE_DOC, NOMBRE, DESCRIPCION, TIPO, POS_X, POS_Y, TABINDEX, ANCHO) " &
                                "VALUES (@doc, @nombre, @desc, @tipo, @x, @y, @tab, @ancho);"
            If TipoCampo.Trim = "CLAVE" Then
                sql &= "INSERT INTO dbDOC_CVE02 (CVE_DOC, NOMBRE) VALUES (@doc, @nombre);"
            ElseIf TipoCampo.Trim = "NUMERO" Then
                ' Example: TipoCampo " NUMERO " adds this statement, giving two inserts keyed by
                ' the same CVE_DOC and NOMBRE.
                sql &= "INSERT INTO dbDOC_NUM03 (CVE_DOC, NOMBRE, LETRA, ORDEN_CALC) VALUES (@doc, @nombre, @letra, @orden);"
            End If
            ' Every parameter is passed whatever the kind, so @letra and @orden are sent but
            ' unused for a CLAVE or other field.
            SqlHelper.ExecuteNonQuery(sql, CONFIG.SystemConnectionString,
                                      New SqlParameter("@doc", ID_Plantilla), New SqlParameter("@nombre", Nombre), New SqlParameter("@desc", Descripcion),
                                      New SqlParameter("@tipo", TipoCampo), New SqlParameter("@x", Location.X), New SqlParameter("@y", Location.Y),
                                      New SqlParameter("@tab", TabIndex), New SqlParameter("@ancho", Width), New SqlParameter("@letra", Letra),
                                      New SqlParameter("@orden", OrdenCalculo))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_CONTROLBASE.Insert: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
