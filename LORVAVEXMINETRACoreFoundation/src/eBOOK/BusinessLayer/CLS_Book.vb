Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Books of the registry: dbCONF_BLOQ with the table names of dbMAESTRA.
''' </summary>
Public Class CLS_Book

    ''' <summary>
    ''' The LEFT JOIN keeps books that have no dbMAESTRA row; their TAB_ENC and TAB_DET come back as
    ''' DBNull, and GetBook(Sql, Parameter) replaces them with default names.
    ''' </summary>
    Private Const SqlSelect As String = "SELECT b.CVE_BLOQ, b.DES_BLOQ, m.TAB_ENC, m.TAB_DET FROM dbCONF_BLOQ b LEFT JOIN dbMAESTRA m ON m.CVE_BLOQ = b.CVE_BLOQ"

    Public Function GetBook(Name As String) As CLS_BookInfo
        ' Name is matched against DES_BLOQ through a parameter; if several books share that name,
        ' only the first returned row is used.
        Return GetBook(SqlSelect & " WHERE b.DES_BLOQ = @value", New SqlParameter("@value", Name))
    End Function

    Public Function GetBook(Id As Integer) As CLS_BookInfo
        Return GetBook(SqlSelect & " WHERE b.CVE_BLOQ = @value", New SqlParameter("@value", Id))
    End Function

    ''' <summary>
    ''' 0 when no book has that name.
    ''' </summary>
    Public Function GetId(Name As String) As Integer
        Dim info As CLS_BookInfo = GetBook(Name)
        Return If(info Is Nothing, 0, info.Id)
    End Function

    ''' <summary>
    ''' Column 0 the id, column 1 the book name.
    ''' </summary>
    Public Function GetSimpleHelpTable() As DataTable
        Try
            ' ORDER BY DES_BLOQ sorts the help by name, not by id.
            Return SqlHelper.ExecuteDatatable("SELECT CVE_BLOQ AS ID, DES_BLOQ AS NAME FROM dbCONF_BLOQ ORDER BY DES_BLOQ", [GLOBAL].CONFIG.SystemConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetSimpleHelpTable: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Shared by both public GetBook overloads: runs the given SELECT with its one parameter
    ''' against the system database and maps the first row.
    ''' </summary>
    Private Function GetBook(Sql As String, Parameter As SqlParameter) As CLS_BookInfo
        Try
            Dim table As DataTable = SqlHelper.ExecuteDatatable(Sql, [GLOBAL].CONFIG.SystemConnectionString, Parameter)
            ' No matching row gives Nothing, which GetId turns into 0.
            If table.Rows.Count = 0 Then Return Nothing
            Dim row As DataRow = table.Rows(0)
            Dim id As Integer = CInt(row("CVE_BLOQ"))
            ' Name and Description both take DES_BLOQ. Default table names append the id: book 7
            ' with no TAB_ENC gets the header table dbENC7, and with no TAB_DET the detail table
            ' dbDET7.
            Return New CLS_BookInfo With {.Id = id, .Name = row("DES_BLOQ").ToString(), .Description = row("DES_BLOQ").ToString(),
                                          .HeaderTableName = If(IsDBNull(row("TAB_ENC")), "dbENC" & id, row("TAB_ENC").ToString()),
                                          .DetailTableName = If(IsDBNull(row("TAB_DET")), "dbDET" & id, row("TAB_DET").ToString())}
        Catch ex As Exception
            Throw New Exception(String.Format("GetBook: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
