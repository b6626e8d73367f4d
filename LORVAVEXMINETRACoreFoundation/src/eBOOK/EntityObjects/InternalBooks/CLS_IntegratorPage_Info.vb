Namespace eBOOK.EntityObjects.InternalBooks
''' <summary>
''' A tab (page) of an integrator configuration (dbINTEGRATORPAGES) and its field relations
''' (dbINTEGRATORPAGEFIELDS). Id 0 or less: a tab not saved yet.
''' </summary>
Public Class CLS_IntegratorPage_Info

    ''' <summary>
    ''' Same order as the items of the form's "Tipo de página" combo: Captura, Consulta.
    ''' </summary>
    Public Enum ePageType
        Capture
        Query
    End Enum

    ''' <summary>
    ''' Same order as the items of the form's "Tipo de relación" combo: Uno a Uno, Uno a Muchos.
    ''' </summary>
    Public Enum eRelationType
        OneToOne
        OneToMany
    End Enum

    ''' <summary>
    ''' Same order as the items of the form's "Tipo de reporte" combo: Reporte, Dashboard.
    ''' </summary>
    Public Enum eReportType
        Report
        Dashboard
    End Enum

    Public Property Id As Integer
    Public Property Name As String
    Public Property Description As String
    Public Property BookName As String
    Public Property ViewKey As String
    Public Property OrderIndex As Integer
    Public Property PageType As ePageType
    Public Property RelationType As eRelationType
    Public Property ReportKey As String
    Public Property ImportExportExcel As Boolean
    Public Property ReportType As eReportType
    Public Property ConfigurationKey As String
    Public Property FieldsRelations As List(Of CLS_FieldRelation_Info)

    ''' <summary>
    ''' Relation between a field of the tab's source and a field of the parent document.
    ''' </summary>
    Public Class CLS_FieldRelation_Info
        Public Property FieldName As String
        Public Property ParentFieldName As String
    End Class

End Class
End Namespace
