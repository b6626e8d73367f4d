' Lists every saved Excel import configuration in dbExcelImportConf. Creating an instance reads
' the distinct book code, template code and book name triples and loads a full
' CLS_EXCEL_IMPORT_CNF for each one, which costs one extra query per triple. The shared functions
' return the same triples as tables for help lists, split into books with a code above zero and
' common templates stored with book code 0.
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Namespace eBook
Public Class CLS_EXCEL_IMPORT_LIST
    ''' <summary>
    ''' Nothing when no configuration exists or when loading failed.
    ''' </summary>
    Private list_() As CLS_EXCEL_IMPORT_CNF
    Public Property list() As CLS_EXCEL_IMPORT_CNF()
        Get
            Return list_
        End Get
        Set(ByVal Value As CLS_EXCEL_IMPORT_CNF())
            list_ = Value
        End Set
    End Property
    Public Sub New()
        getList()
    End Sub

    Private Sub getList()
        Dim da As New CLS_DATA(CONFIG.SystemConnectionString)
        Dim ds As New DataSet("DS2_")
        Try
            ' DISTINCT collapses the per-column rows into one row per configuration. The triple is
            ' the same key that CLS_EXCEL_IMPORT_CNF loads by.
            Dim sql As String = "SELECT DISTINCT CVE_BLOQ, ID_DOC, DES_BLOQ " & _
                    "FROM dbExcelImportConf " & _
                    "ORDER BY DES_BLOQ;"
            da.SetDataAdapter_(sql)
            da.DataAdapter.Fill(ds, "List")
            Dim lista() As CLS_EXCEL_IMPORT_CNF
            Dim iCount As Integer = ds.Tables("List").Rows.Count
            If iCount > 0 Then
                'preparando el arreglo
                ReDim lista(iCount - 1)
                Dim bCode As Integer
                Dim tCode As Integer
                Dim bName As String
                For i As Integer = 1 To iCount
                    bCode = CInt(ds.Tables("List").Rows(i - 1).Item("CVE_BLOQ").ToString)
                    tCode = CInt(ds.Tables("List").Rows(i - 1).Item("ID_DOC").ToString)
                    bName = ds.Tables("List").Rows(i - 1).Item("DES_BLOQ").ToString
                    ' Each element runs its own query. A failure inside it is reported by that
                    ' constructor and leaves the element partly filled, but does not stop the
                    ' list.
                    lista(i - 1) = New CLS_EXCEL_IMPORT_CNF(bCode, tCode, bName)
                Next
                list_ = lista
            Else
                list_ = Nothing
            End If
        Catch ex As Exception
            ' Not rethrown. list_ is assigned only after the loop completes, so after a failure it
            ' keeps its previous value, which is Nothing for a new instance.
            MessageBox.Show("Error al tratar de inicializar objeto " & _
                        "CLS_EXCEL_IMPORT_LIST: " & ex.Message)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Books with saved import settings (CVE_BLOQ, ID_DOC, DES_BLOQ), for the F4 help of books.
    ''' </summary>
    Public Shared Function getAllBookList() As DataTable
        Try
            ' CVE_BLOQ > 0 leaves out the rows of common templates, which carry book code 0.
            Return SqlHelper.ExecuteDatatable("SELECT DISTINCT CVE_BLOQ, ID_DOC, DES_BLOQ FROM dbExcelImportConf " & _
                                              "WHERE CVE_BLOQ > 0 ORDER BY DES_BLOQ", CONFIG.SystemConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("getAllBookList: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Common templates (ID_DOC, DESC_DOC): those with column settings saved by option DEA.
    ''' </summary>
    Public Shared Function getAllCommonTemplatesList() As DataTable
        Try
            ' The join keeps only templates in dbCONF_DOC that have rows with book code 0.
            ' DISTINCT gives one row per template even though the table holds one row per column.
            Return SqlHelper.ExecuteDatatable("SELECT DISTINCT d.CVE_DOC AS ID_DOC, d.DESC_DOC FROM dbCONF_DOC d " & _
                                              "INNER JOIN dbExcelImportConf c ON c.ID_DOC = d.CVE_DOC AND c.CVE_BLOQ = 0 " & _
                                              "ORDER BY d.DESC_DOC", CONFIG.SystemConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("getAllCommonTemplatesList: {0}", ex.Message))
        End Try
    End Function
End Class
End Namespace
