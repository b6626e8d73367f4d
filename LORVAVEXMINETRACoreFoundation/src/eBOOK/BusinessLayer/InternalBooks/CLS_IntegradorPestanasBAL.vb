' Business layer for the "iIntegradorPestanas" internal book, whose records describe tabs (pages)
' tied to a configuration and a relation field. Each data method passes its arguments straight to
' the single CLS_IntegradorPestanasDAL created in the constructor. ConnectionString reads and
' writes that DAL's own property, so it must be set on this object before any read or write. Save
' chooses between insert and update from the record's Id. GetTemplateFieldStruct supplies the
' nine-field layout the book's table is built from.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK

Namespace eBook.BusinessLayer.InternalBooks
Public Class CLS_IntegradorPestanasBAL
    Inherits CLS_InternalBook

    Implements IInternalBook

    ''' <summary>
    ''' Name under which the book is known. BookName returns it, and as a public constant other code
    ''' can use it without an instance.
    ''' </summary>
    Public Const m_BookName As String = "iIntegradorPestanas"
    Public Const m_BookDescription As String = "Pestañas del Integrador"

    ''' <summary>
    ''' The only data access path for this class. It is created once per instance in New and shared
    ''' by every method below, including the connection string.
    ''' </summary>
    Private m_IntegradorPestanaDAL As DataLayer.InternalBooks.CLS_IntegradorPestanasDAL

    ''' <summary>
    ''' Template version reported through the Version property.
    ''' </summary>
    Private Const m_Version As String = "3.6.6.0"

    ''' <summary>
    ''' Public constant flag that no member of this class reads. FixedHeaderTable returns its own
    ''' literal True.
    ''' </summary>
    Public Const m_FixedTableName As Boolean = True

    Public ReadOnly Property BookName As String
        Get
            Return m_BookName
        End Get
    End Property

    Public ReadOnly Property BookDescription As String Implements BusinessLayer.InternalBooks.IInternalBook.BookDescription
        Get
            Return m_BookDescription
        End Get
    End Property

    ''' <summary>
    ''' Pass-through to the DAL's connection string. Nothing is stored in this class, so setting it
    ''' here changes the connection that every later call uses.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return Me.m_IntegradorPestanaDAL.ConnectionString
        End Get
        Set(value As String)
            Me.m_IntegradorPestanaDAL.ConnectionString = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        m_IntegradorPestanaDAL = New DataLayer.InternalBooks.CLS_IntegradorPestanasDAL
    End Sub

    ''' <summary>
    ''' Returns whatever the DAL builds for that Id. No check is made here for zero or missing ids.
    ''' </summary>
    Public Function GetEntityObject(Id As Integer) As eBook.EntityObjects.InternalBooks.CLS_IntegradorPestanasInfo
        Return m_IntegradorPestanaDAL.GetEntityObject(Id)
    End Function

    ''' <summary>
    ''' Resolves a tab's id from the integrator id and page name through the DAL. The lookup rules,
    ''' and the value returned when nothing matches, belong to the DAL.
    ''' </summary>
    Public Function GetTabId_ByIntregadorIdAndTabName(idIntegrador As Integer, PageName As String) As Integer
        Return m_IntegradorPestanaDAL.GetTabId_ByIntregadorIdAndTabName(idIntegrador, PageName)
    End Function

    ''' <summary>
    ''' Id is the new-record marker: a record with Id 0 is inserted, and any other Id updates the
    ''' existing row. The DAL's integer result is returned unchanged. A Nothing argument raises an
    ''' exception inside the Try, so the handler below catches it like any DAL failure.
    ''' </summary>
    Public Function Save(Additional As eBook.EntityObjects.InternalBooks.CLS_IntegradorPestanasInfo) As Integer
        Try
            If Additional IsNot Nothing Then
                If Additional.Id = 0 Then
                    Return m_IntegradorPestanaDAL.Insert(Additional)
                Else
                    Return m_IntegradorPestanaDAL.Update(Additional)
                End If
            Else
                Throw New Exception("No recibí los parámetros completos para poder realizar la operación.")
            End If
        Catch ex As Exception
            ' Every failure, including the Nothing case, is logged to the console and rethrown as
            ' a new Exception with the method name in front, e.g. "CLS_IntegradorPestanasBAL.Save:
            ' No recibí...". The original exception is not attached as InnerException.
            Dim msg As String = String.Format("CLS_IntegradorPestanasBAL.Save: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' The entity passed in is the search criteria. Which records match is decided by the DAL's
    ''' FindBy.
    ''' </summary>
    Public Function FindBy(Additional As eBook.EntityObjects.InternalBooks.CLS_IntegradorPestanasInfo) As List(Of EntityObjects.InternalBooks.CLS_IntegradorPestanasInfo)
        Return m_IntegradorPestanaDAL.FindBy(Additional)
    End Function

    Public Function GetSimpleReport() As DataTable
        Return m_IntegradorPestanaDAL.GetSimpleReport
    End Function

    ''' <summary>
    ''' Same report as GetSimpleReport, narrowed by the DAL to one configuration id.
    ''' </summary>
    Public Function GetSimpleReportByIdConfig(idConfig As Integer) As DataTable
        Return m_IntegradorPestanaDAL.GetSimpleReportByIdConfig(idConfig)
    End Function

#Region "Template de la tabla"
    Public ReadOnly Property Version As String Implements BusinessLayer.InternalBooks.IInternalBook.Version
        Get
            Return m_Version
        End Get
    End Property

    ''' <summary>
    ''' Always True for this book, independent of m_FixedTableName.
    ''' </summary>
    Public ReadOnly Property FixedHeaderTable As Boolean Implements BusinessLayer.InternalBooks.IInternalBook.FixedHeaderTable
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Builds a new collection on each call, with nine fields stacked in one column. Coord_X stays
    ''' 5 and Coord_Y grows by 20 per field (5, 25, ... 165). TabIndex grows by 5 (0 to 40), so tab
    ''' order follows the vertical order. Only the first four fields set BaseField (1, 2, 0, 3); the
    ''' rest keep the class default.
    ''' </summary>
    Public Function GetTemplateFieldStruct() As BusinessLayer.CLS_Template_Field_Collection Implements BusinessLayer.InternalBooks.IInternalBook.GetTemplateFieldStruct
        Dim Template As BusinessLayer.CLS_Template_Field_Collection = Nothing
        Try
            Dim Collection As New BusinessLayer.CLS_Template_Field_Collection
            Dim Field As CLS_Template_Fields

            Field = New CLS_Template_Fields
            Field.BaseField = 1
            Field.Coord_X = 5
            Field.Coord_Y = 5
            Field.Description = "Id de Book"
            Field.Documentation = "Campo en el cual se almacena el id del book que se utiliza para guardar información adicional para los clientes."
            Field.FieldName = "BookId"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            ' Numeric fields get successive letters A, B, C and D in field order (BookId,
            ' RelationType, IdConfiguracion, OrderIndex). Text fields get an empty string.
            Field.Letter = "A"
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 0
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.BaseField = 2
            Field.Coord_X = 5
            Field.Coord_Y = 25
            Field.Description = "Nombre Pagina"
            Field.Documentation = "Campo en el cual se almacena el nombre a utilizar para la pagina que se crea para almacenar información adicional para el cliente."
            Field.FieldName = "PageName"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 5
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.BaseField = 0
            Field.Coord_X = 5
            Field.Coord_Y = 45
            Field.Description = "Descripción Página"
            Field.Documentation = "Campo en el cual se almacena la descripción a utilizar para la pagina que se crea para almacenar información adicional para el cliente."
            Field.FieldName = "PageDescription"
            Field.FieldType = "TEXTO"
            Field.isMandatory = False
            Field.Length = 500
            Field.Letter = ""
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 10
            ' The only field with an explicit Width, matching its Length of 500 against 50 for the
            ' others.
            Field.Width = 300
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.BaseField = 3
            Field.Coord_X = 5
            Field.Coord_Y = 65
            Field.Description = "Campo Relación"
            Field.Documentation = "Campo en el cual se almacena el nombre del campo que se utilizara para almacenar el id del cliente del cual se guardará información adicional."
            Field.FieldName = "RelationField"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 15
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 85
            Field.Description = "Tipo Relación"
            Field.Documentation = "Campo en el cual se almacena el tipo de relación que se utilizará para ligar este book con el book principal de clientes."
            Field.FieldName = "RelationType"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "B"
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 20
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 105
            Field.Description = "IdConfiguracion"
            Field.Documentation = "Campo en el cual se almacena el Id de Configuracion a la cual pertenecen estas pestañas."
            Field.FieldName = "IdConfiguracion"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "C"
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 25
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 125
            Field.Description = "Id de Vista"
            Field.Documentation = "Campo en el cual se almacena el id de la vista...."
            Field.FieldName = "ViewId"
            ' ViewId is numeric but sets no Letter, unlike the other numeric fields, so it keeps
            ' whatever default CLS_Template_Fields has.
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 30
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 145
            Field.Description = "Orden"
            Field.Documentation = "Campo en el cual se almacena el orden de la pestaña."
            Field.FieldName = "OrderIndex"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "D"
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 35
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 165
            Field.Description = "CampoPadreRelacional"
            Field.Documentation = "Campo en el cual se almacena el campo del book con el que se relacionará la pestaña."
            Field.FieldName = "CampoPadreRelacional"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = False
            Field.SectionType = "E"
            Field.TabIndex = 40
            Collection.Add(Field)
            ' Template is assigned only after all nine fields are added, so a failure partway
            ' leaves it Nothing. The catch rethrows in that case, so a caller never receives a
            ' partial collection.
            Template = Collection
        Catch ex As Exception
            ' Logs with the method name, then rethrows the same exception object instead of
            ' wrapping it as Save does.
            Dim msg As String = String.Format("CLS_IntegradorPestanasBAL.GetTemplateFieldStruct: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw ex
        End Try
        Return Template
    End Function
#End Region

End Class
End Namespace
