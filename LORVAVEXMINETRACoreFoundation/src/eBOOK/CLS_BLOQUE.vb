Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL

Namespace eBook
''' <summary>
''' A book of the registry (dbCONF_BLOQ) and the system columns of its tables dbENC/dbDET.
''' </summary>
Public Class CLS_BLOQUE

    Public Property CVE_DOC As Integer
    Public Property DES_BLOQ As String = ""
    Public Property EXCEL As Boolean
    Public Property partialName1 As String = ""
    Public Property partialName2 As String = ""
    Public Property partialName3 As String = ""
    Public Property partialName4 As String = ""
    Public Property partialName5 As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The book of that code; an unknown code leaves the defaults.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        Try
            Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT * FROM dbCONF_BLOQ WHERE CVE_BLOQ = @id",
                                                                CONFIG.SystemConnectionString, New SqlParameter("@id", id))
            If table.Rows.Count = 0 Then Return
            Dim row As DataRow = table.Rows(0)
            CVE_DOC = If(IsDBNull(row("CVE_DOC")), 0, CInt(row("CVE_DOC")))
            DES_BLOQ = row("DES_BLOQ").ToString()
            EXCEL = Not IsDBNull(row("EXCEL")) AndAlso CBool(row("EXCEL"))
            partialName1 = row("PARTIALNAME1").ToString()
            partialName2 = row("PARTIALNAME2").ToString()
            partialName3 = row("PARTIALNAME3").ToString()
            partialName4 = row("PARTIALNAME4").ToString()
            partialName5 = row("PARTIALNAME5").ToString()
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_BLOQUE.New: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Stores the book; returns its new code.
    ''' </summary>
    Public Function insert() As Integer
        Try
            Return CInt(SqlHelper.ExecuteScalar("INSERT INTO dbCONF_BLOQ (CVE_DOC, DES_BLOQ, FOL_ACT, EXCEL, PARTIALNAME1, PARTIALNAME2, PARTIALNAME3, PARTIALNAME4, PARTIALNAME5) " &
                                                "VALUES (@doc, @des, 0, @excel, @p1, @p2, @p3, @p4, @p5); SELECT SCOPE_IDENTITY();", CONFIG.SystemConnectionString,
                                                New SqlParameter("@doc", CVE_DOC), New SqlParameter("@des", DES_BLOQ), New SqlParameter("@excel", EXCEL),
                                                New SqlParameter("@p1", partialName1), New SqlParameter("@p2", partialName2), New SqlParameter("@p3", partialName3),
                                                New SqlParameter("@p4", partialName4), New SqlParameter("@p5", partialName5)))
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_BLOQUE.insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Column definitions of a header table dbENC: the system columns, cve_enc its identity.
    ''' </summary>
    Public ReadOnly Property sqlCamposENC As String
        Get
            Return sqlCampos("CVE_ENC", "IDDET", "CONT_DET")
        End Get
    End Property

    ''' <summary>
    ''' Column definitions of a detail table dbDET: the system columns, iddet its identity.
    ''' </summary>
    Public ReadOnly Property sqlCamposDET As String
        Get
            Return sqlCampos("IDDET", "CONT_ENC")
        End Get
    End Property

    ''' <summary>
    ''' ModFunciones.SystemColumns as column definitions, but for those left out.
    ''' </summary>
    Private Function sqlCampos(ByVal identity As String, ByVal ParamArray leftOut() As String) As String
        Dim campos As New List(Of String)
        For Each name As String In ModFunciones.SystemColumns
            If Array.IndexOf(leftOut, name) >= 0 Then Continue For
            If name = identity Then
                campos.Add(name.ToLower() & " int IDENTITY(1,1) NOT NULL")
            ElseIf name.StartsWith("FHA_") Then
                campos.Add(name.ToLower() & " datetime null")
            ElseIf name = "USUARIO" OrElse name = "ULTIMOUSR" Then
                campos.Add(name.ToLower() & " varchar(50) null")
            Else
                campos.Add(name.ToLower() & " int null")
            End If
        Next
        Return String.Join(",", campos)
    End Function

End Class
End Namespace
