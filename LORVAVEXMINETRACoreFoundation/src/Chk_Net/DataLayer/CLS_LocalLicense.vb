Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Chk_Net.DataLayer
''' <summary>
''' The local licence: the row of dbLOCALLICENSE whose SERIAL is the LicenseSerial of Lorvavex.sys.
''' </summary>
Public Class CLS_LocalLicense

    Private ReadOnly Property ConnectionString As String
        Get
            Return [GLOBAL].CONFIG.SystemConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no licence of that serial is stored.
    ''' </summary>
    Public Function GetEntityObject() As CLS_LocalLicenseInfo
        Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT ENABLED, LASTVERIFICATION, EXPIRATIONDATE FROM dbLOCALLICENSE WHERE SERIAL = @serial",
                                                            ConnectionString, New SqlParameter("@serial", [GLOBAL].CONFIG.LicenseSerial))
        If table.Rows.Count = 0 Then Return Nothing
        Dim row As DataRow = table.Rows(0)
        Return New CLS_LocalLicenseInfo With {.Enabled = Not IsDBNull(row("ENABLED")) AndAlso CBool(row("ENABLED")),
                                              .LastVerification = If(IsDBNull(row("LASTVERIFICATION")), Nothing, CDate(row("LASTVERIFICATION"))),
                                              .ExpirationDate = If(IsDBNull(row("EXPIRATIONDATE")), Nothing, CDate(row("EXPIRATIONDATE")))}
    End Function

    ''' <summary>
    ''' Stores the licence under the serial of Lorvavex.sys; returns its ID.
    ''' </summary>
    Public Function Save(Info As CLS_LocalLicenseInfo) As Integer
        Return Insert([GLOBAL].CONFIG.LicenseSerial, Info)
    End Function

    ''' <summary>
    ''' The licence the service gave replaces the stored one of its serial, not enabled and not yet
    ''' checked, so that the next check asks the service.
    ''' </summary>
    Public Function SaveDbMinetraLocal(Info As CLS_LicenseInfo) As Integer
        SqlHelper.ExecuteNonQuery("DELETE FROM dbLOCALLICENSE WHERE SERIAL = @serial", ConnectionString, New SqlParameter("@serial", Info.Serial))
        Return Insert(Info.Serial, New CLS_LocalLicenseInfo With {.Enabled = False, .LastVerification = Nothing, .ExpirationDate = Info.ExpirationDate})
    End Function

    Public Function Update(Info As CLS_LocalLicenseInfo) As Integer
        Return SqlHelper.ExecuteNonQuery("UPDATE dbLOCALLICENSE SET ENABLED = @enabled, LASTVERIFICATION = @last, EXPIRATIONDATE = @expiration WHERE SERIAL = @serial",
                                         ConnectionString, GetParameters([GLOBAL].CONFIG.LicenseSerial, Info))
    End Function

    Private Function Insert(Serial As String, Info As CLS_LocalLicenseInfo) As Integer
        Return CInt(SqlHelper.ExecuteScalar("INSERT INTO dbLOCALLICENSE (SERIAL, ENABLED, LASTVERIFICATION, EXPIRATIONDATE) VALUES (@serial, @enabled, @last, @expiration); SELECT SCOPE_IDENTITY();",
                                            ConnectionString, GetParameters(Serial, Info)))
    End Function

    ''' <summary>
    ''' A date of Nothing is stored as NULL.
    ''' </summary>
    Private Function GetParameters(Serial As String, Info As CLS_LocalLicenseInfo) As SqlParameter()
        Return {New SqlParameter("@serial", Serial), New SqlParameter("@enabled", Info.Enabled),
                New SqlParameter("@last", If(Info.LastVerification = Nothing, DBNull.Value, CObj(Info.LastVerification))),
                New SqlParameter("@expiration", If(Info.ExpirationDate = Nothing, DBNull.Value, CObj(Info.ExpirationDate)))}
    End Function

End Class
End Namespace
