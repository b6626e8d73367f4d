Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.DataLayer.InternalBooks
Public Class CLS_ControlsLayoutsDAL

    ''' <summary>
    ''' The layout XML stored for a control of a form (and integrator); Nothing when none is stored.
    ''' </summary>
    Public Function GetLayoutXml(FormName As String, ControlName As String, IntegratorKey As String) As String
        Dim xml As Object = SqlHelper.ExecuteScalar("SELECT LAYOUTXML FROM dbCONTROLSLAYOUTS WHERE FORMNAME = @form AND CONTROLNAME = @control AND ISNULL(INTEGRATORKEY, '') = @key",
                                                    [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@form", FormName),
                                                    New SqlParameter("@control", ControlName), New SqlParameter("@key", If(IntegratorKey, "")))
        Return If(xml Is Nothing OrElse IsDBNull(xml), Nothing, xml.ToString())
    End Function

End Class
End Namespace
