Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Chk_Net.DataLayer
''' <summary>
''' The satellite products known to this installation (dbSATELLITES), one row per program code.
''' </summary>
Public Class CLS_SatelliteDAL

    ''' <summary>
    ''' Every read appends its WHERE or ORDER BY to this text, so GetSatellites always maps the same
    ''' five columns. VERSION is written by RegisterSatellite but never read.
    ''' </summary>
    Private Const SqlSelect As String = "SELECT PROGRAMCODE, SERIALKEY, LICENSEENABLED, EXPIRATIONDATE, VERIFICATIONDATE FROM dbSATELLITES"

    ''' <summary>
    ''' Read on each call, so a change to [GLOBAL].CONFIG applies to the next query.
    ''' </summary>
    Private ReadOnly Property ConnectionString As String
        Get
            Return [GLOBAL].CONFIG.SystemConnectionString
        End Get
    End Property

    Public Function GetAllSatellites() As List(Of CLS_SatelliteInfo)
        ' Sorted by program code; an empty table gives an empty list.
        Return GetSatellites(SqlSelect & " ORDER BY PROGRAMCODE")
    End Function

    ''' <summary>
    ''' Nothing when the program code is not known.
    ''' </summary>
    Public Function GetSatellite(ProgramCode As String) As CLS_SatelliteInfo
        ' FirstOrDefault gives Nothing for an unknown code. If several rows share the code, the
        ' first one returned is used.
        Return GetSatellites(SqlSelect & " WHERE PROGRAMCODE = @code", New SqlParameter("@code", ProgramCode)).FirstOrDefault()
    End Function

    Public Sub UpdateSatellite(ProgramCode As String, ExpirationDate As Date, VerificationDate As Date, LicenseEnabled As Boolean)
        ' Changes every row with that code. Zero rows changed raises no error.
        SqlHelper.ExecuteNonQuery("UPDATE dbSATELLITES SET EXPIRATIONDATE = @expiration, VERIFICATIONDATE = @verification, LICENSEENABLED = @enabled WHERE PROGRAMCODE = @code",
                                  ConnectionString, New SqlParameter("@expiration", ExpirationDate), New SqlParameter("@verification", VerificationDate),
                                  New SqlParameter("@enabled", LicenseEnabled), New SqlParameter("@code", ProgramCode))
    End Sub

    ''' <summary>
    ''' A product newly installed, with no serial key yet: not enabled until the licence service says so.
    ''' </summary>
    Public Sub RegisterSatellite(ProgramCode As String, Version As String, ExpirationDate As Date)
        ' SERIALKEY and VERIFICATIONDATE are not written here, so they are whatever the table
        ' supplies for a new row.
        SqlHelper.ExecuteNonQuery("INSERT INTO dbSATELLITES (PROGRAMCODE, VERSION, EXPIRATIONDATE, LICENSEENABLED) VALUES (@code, @version, @expiration, 0)",
                                  ConnectionString, New SqlParameter("@code", ProgramCode), New SqlParameter("@version", Version), New SqlParameter("@expiration", ExpirationDate))
    End Sub

    ''' <summary>
    ''' NULL handling per column: LICENSEENABLED becomes False, the dates become Nothing
    ''' (Date.MinValue) and the strings become "". Example: a row ("ABC", NULL, NULL, NULL, NULL)
    ''' maps to ProgramCode "ABC", SerialKey "", LicenseEnabled False and both dates 0001-01-01.
    ''' </summary>
    Private Function GetSatellites(Sql As String, ParamArray Parameters As SqlParameter()) As List(Of CLS_SatelliteInfo)
        Dim list As New List(Of CLS_SatelliteInfo)
        For Each row As DataRow In SqlHelper.ExecuteDatatable(Sql, ConnectionString, Parameters).Rows
            list.Add(New CLS_SatelliteInfo With {.ProgramCode = row("PROGRAMCODE").ToString(), .SerialKey = row("SERIALKEY").ToString(),
                                                 .LicenseEnabled = Not IsDBNull(row("LICENSEENABLED")) AndAlso CBool(row("LICENSEENABLED")),
                                                 .ExpirationDate = If(IsDBNull(row("EXPIRATIONDATE")), Nothing, CDate(row("EXPIRATIONDATE"))),
                                                 .VerificationDate = If(IsDBNull(row("VERIFICATIONDATE")), Nothing, CDate(row("VERIFICATIONDATE")))})
        Next
        ' Never Nothing: no rows gives an empty list.
        Return list
    End Function

End Class
End Namespace
