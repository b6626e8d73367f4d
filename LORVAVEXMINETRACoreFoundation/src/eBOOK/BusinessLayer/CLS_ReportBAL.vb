Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Crystal reports of the program; the reports' registry and variables through CLS_ReportDAL.
''' </summary>
Public Class CLS_ReportBAL

    Dim m_DAL As New DataLayer.CLS_ReportDAL

    Public Function GetId(Name As String) As Integer
        Try
            Return m_DAL.GetId(Name)
        Catch ex As Exception
            Throw New Exception(String.Format("GetId: {0}", ex.Message))
        End Try
    End Function

    Public Function GetReportVariables(Id As Integer) As List(Of CLS_ReportQuestionInfo)
        Try
            Return m_DAL.GetReportVariables(Id)
        Catch ex As Exception
            Throw New Exception(String.Format("GetReportVariables: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Column 0 the id, column 1 the report's name.
    ''' </summary>
    Public Function GetSimpleHelpTable() As DataTable
        Try
            Return m_DAL.GetSimpleHelpTable()
        Catch ex As Exception
            Throw New Exception(String.Format("GetSimpleHelpTable: {0}", ex.Message))
        End Try
    End Function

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
