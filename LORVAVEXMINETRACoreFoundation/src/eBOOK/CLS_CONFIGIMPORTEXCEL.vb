Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer

Namespace eBook
''' <summary>
''' Configuration of the import with a common template, held in the book CONFIGIMPORTEXCEL: one
''' row per prompt of a template (ID_DOC, LISTORDER, PROMPT, HELPID), HELPID a help of dbTAB_EST.
''' </summary>
Public Class CLS_CONFIGIMPORTEXCEL

    Private Const ConfigBookName As String = "CONFIGIMPORTEXCEL"

    ''' <summary>
    ''' The code of the configuration book; 0 when there is none.
    ''' </summary>
    Public Shared Function getBookId() As Integer
        Try
            Return New CLS_Book().GetId(ConfigBookName)
        Catch ex As Exception
            Throw New Exception(String.Format("getBookId: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The prompts of a template: ListOrder, Prompt, HelpId.
    ''' </summary>
    Public Shared Function getConfigTable2(ByVal templateId As Integer) As DataTable
        Try
            Dim book = New CLS_Book().GetBook(ConfigBookName)
            Return SqlHelper.ExecuteDatatable("SELECT LISTORDER AS ListOrder, PROMPT AS Prompt, HELPID AS HelpId FROM " & book.HeaderTableName &
                                              " WHERE ID_DOC = @id ORDER BY LISTORDER", CONFIG.SystemConnectionString, New SqlParameter("@id", templateId))
        Catch ex As Exception
            Throw New Exception(String.Format("getConfigTable2: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' The rows of the help's table whose key field is key.
    ''' </summary>
    Public Shared Function getRecordByKey(ByVal helpId As Integer, ByVal key As String) As DataTable
        Try
            Dim help As New CLS_TAB_EST(helpId)
            Return SqlHelper.ExecuteDatatable("SELECT * FROM " & help.TABLA & " WHERE " & help.CAMPO1 & " = @key",
                                              CONFIG.SystemConnectionString, New SqlParameter("@key", key))
        Catch ex As Exception
            Throw New Exception(String.Format("getRecordByKey: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
