' Business layer for the "iMatriculaConfig" book, a configuration table of series, each with a
' description and a next-folio number. Every data method forwards to the single CLS_MatriculaDal
' created in New. ConnectionString reads and writes that DAL's property, so it must be set before
' use. GetTemplateFieldStruct provides the three-field layout the book's table is based on.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer


Namespace eBook.BusinessLayer.InternalBooks
Public Class CLS_MatriculaBAL
    Inherits CLS_InternalBook
    Implements IInternalBook

    Public Const m_BookName As String = "iMatriculaConfig"
    Public Const m_BookDescription As String = "Configuracion de matriculas"
    Public Const m_Version As String = "4.0.4.2"

    ''' <summary>
    ''' Declared with Dim at class level, which makes it Private. It is shared by every method and
    ''' by the connection string property.
    ''' </summary>
    Dim m_MatriculaDAL As DataLayer.InternalBooks.CLS_MatriculaDal

    Public Const m_FixedTableName As Boolean = True

    Public Property ConnectionString As String
        Get
            Return Me.m_MatriculaDAL.ConnectionString
        End Get
        Set(value As String)
            Me.m_MatriculaDAL.ConnectionString = value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
        Me.m_MatriculaDAL = New DataLayer.InternalBooks.CLS_MatriculaDal
    End Sub

    ''' <summary>
    ''' Three overloads fetch one record by numeric Id, by series text or by mapping an existing
    ''' DataRow. Each defers to the DAL's matching overload.
    ''' </summary>
    Public Function GetMatriculas(Id As Integer) As EntityObjects.InternalBooks.CLS_MatriculaInfo
        Return Me.m_MatriculaDAL.GetMatriculas(Id)
    End Function

    Public Function GetMatriculas(serie As String) As EntityObjects.InternalBooks.CLS_MatriculaInfo
        Return Me.m_MatriculaDAL.GetMatriculas(serie)
    End Function

    Public Function GetMatriculas(Row As DataRow) As EntityObjects.InternalBooks.CLS_MatriculaInfo
        Return Me.m_MatriculaDAL.GetMatriculas(Row)
    End Function

    Public Function GetSimpleHelpTable() As DataTable
        Return Me.m_MatriculaDAL.GetSimpleHelpTable()
    End Function

    ''' <summary>
    ''' Insert and Update are exposed separately with no Id check, so the caller decides which one
    ''' applies.
    ''' </summary>
    Public Function Insert(MatriculaInfo As EntityObjects.InternalBooks.CLS_MatriculaInfo) As Integer
        Return Me.m_MatriculaDAL.Insert(MatriculaInfo)
    End Function

    Public Function Update(MatriculaInfo As EntityObjects.InternalBooks.CLS_MatriculaInfo) As Integer
        Return Me.m_MatriculaDAL.Update(MatriculaInfo)
    End Function

    ''' <summary>
    ''' UpdateFol, DescuentaFolio and GetFolio each act on one series identified by its text and
    ''' return the DAL's integer result unchanged. This class adds no validation or locking around
    ''' them.
    ''' </summary>
    Public Function UpdateFol(Serie As String) As Integer
        Return Me.m_MatriculaDAL.UpdateFol(Serie)
    End Function

    Public Function DescuentaFolio(Serie As String) As Integer
        Return Me.m_MatriculaDAL.DescuentaFolio(Serie)
    End Function

    Public Function GetFolio(Serie As String) As Integer
        Return Me.m_MatriculaDAL.GetFolio(Serie)
    End Function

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

#Region "Template de la tabla"
    Public ReadOnly Property Version As String Implements BusinessLayer.InternalBooks.IInternalBook.Version
        Get
            Return m_Version
        End Get
    End Property

    Public ReadOnly Property FixedHeaderTable As Boolean Implements BusinessLayer.InternalBooks.IInternalBook.FixedHeaderTable
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns a new collection on each call, with no Try block, so any exception reaches the
    ''' caller directly. Fields sit at Coord_Y 5, 25 and 45 with BaseField 1 to 3 in order, and
    ''' TabIndex runs 0, 5, 15.
    ''' </summary>
    Public Function GetTemplateFieldStruct() As BusinessLayer.CLS_Template_Field_Collection Implements BusinessLayer.InternalBooks.IInternalBook.GetTemplateFieldStruct
        Dim Collection As New BusinessLayer.CLS_Template_Field_Collection
        Dim Field As CLS_Template_Fields

        Field = New CLS_Template_Fields
        Field.BaseField = 1
        Field.Coord_X = 5
        Field.Coord_Y = 5
        Field.Description = "Serie"
        Field.FieldName = "Serie"
        Field.FieldType = "TEXTO"
        Field.isMandatory = True
        ' Serie sets no Length, so it keeps the class default; the other two fields use 50.
        Field.Letter = ""
        Field.Read_Only = False
        Field.SectionType = "E"
        Field.TabIndex = 0
        Collection.Add(Field)

        Field = New CLS_Template_Fields
        Field.BaseField = 2
        Field.Coord_X = 5
        Field.Coord_Y = 25
        Field.Description = "Descripcion"
        Field.FieldName = "Descripcion"
        Field.FieldType = "TEXTO"
        Field.isMandatory = True
        Field.Letter = ""
        Field.Length = 50
        Field.Read_Only = False
        Field.SectionType = "E"
        Field.TabIndex = 5
        Collection.Add(Field)

        Field = New CLS_Template_Fields
        Field.BaseField = 3
        Field.Coord_X = 5
        Field.Coord_Y = 45
        Field.Description = "NextFol"
        Field.FieldName = "NextFol"
        Field.FieldType = "NUMERO"
        Field.isMandatory = True
        ' NextFol is the only numeric field and the only one with a Letter.
        Field.Letter = "A"
        Field.Length = 50
        Field.Read_Only = False
        Field.SectionType = "E"
        Field.TabIndex = 15
        Collection.Add(Field)
        Return Collection
    End Function


#End Region

End Class
End Namespace
