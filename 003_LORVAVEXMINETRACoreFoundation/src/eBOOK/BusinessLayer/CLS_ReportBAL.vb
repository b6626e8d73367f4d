Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Namespace eBook.BusinessLayer
''' <summary>
''' Crystal reports of the program.
''' </summary>
Public Class CLS_ReportBAL

    ''' <summary>
    ''' Loads the .rpt, sets each answer as the parameter of its name and points the report's
    ''' logon at the server and database of the connection string.
    ''' </summary>
    Public Shared Function LoadRPT(RPTPath As String, Answers As Hashtable, ConnectionString As String) As ReportDocument
        Try
            Dim report As New ReportDocument
            report.Load(RPTPath)
            If Answers IsNot Nothing Then
                For Each answer As DictionaryEntry In Answers
                    report.SetParameterValue(answer.Key.ToString(), answer.Value)
                Next
            End If
            Dim connection As New SqlConnectionStringBuilder(ConnectionString)
            report.SetDatabaseLogon(connection.UserID, connection.Password, connection.DataSource, connection.InitialCatalog)
            Return report
        Catch ex As Exception
            Throw New Exception(String.Format("LoadRPT: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
