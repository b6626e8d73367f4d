Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer

Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' Field template for the "dbCONF_CAPTURAScampos" book of accounting-entry capture fields. The
''' class has no data access. The book name is Private, so outside code reaches it only through
''' BookName.
''' </summary>
Public Class CLS_PolicyFieldConfigBAL
    Inherits CLS_InternalBook
    Implements IInternalBook

    ''' <summary>
    ''' Private, so other code reads this book name only through the BookName property.
    ''' </summary>
    Private Const m_BookName As String = "dbCONF_CAPTURAScampos"
    ''' <summary>
    ''' Version returns this constant, so changing the book's version means editing only this value.
    ''' </summary>
    Private Const m_Version As String = "3.6.5.3"
    ''' <summary>
    ''' Nothing shown here reads this constant. FixedHeaderTable returns its own literal True, so
    ''' changing this value alone does not change what FixedHeaderTable reports.
    ''' </summary>
    Public Const m_FixedTableName As Boolean = True

#Region "Template de la tabla"

    ''' <summary>
    ''' Declared without an Implements clause, so this property does not satisfy any IInternalBook
    ''' member by itself and is reached through a CLS_PolicyFieldConfigBAL reference.
    ''' </summary>
    Public ReadOnly Property BookName As String
        Get
            Return m_BookName
        End Get
    End Property

    ''' <summary>
    ''' Returns a literal string, not a field, so the description is changed here directly.
    ''' </summary>
    Public ReadOnly Property BookDescription As String Implements BusinessLayer.InternalBooks.IInternalBook.BookDescription
        Get
            Return "Campos de la Captura Contable"
        End Get
    End Property

    Public ReadOnly Property Version As String Implements BusinessLayer.InternalBooks.IInternalBook.Version
        Get
            Return m_Version
        End Get
    End Property

    ''' <summary>
    ''' Hard-coded True for every instance. It does not read m_FixedTableName.
    ''' </summary>
    Public ReadOnly Property FixedHeaderTable As Boolean Implements BusinessLayer.InternalBooks.IInternalBook.FixedHeaderTable
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ten fields at X=5. Y steps by 20 from 5 to 185 and TabIndex steps by 4 from 0 to 36, not by
    ''' 5 as in the other books. All fields are Read_Only, and all are mandatory except IsIdCaptura.
    ''' </summary>
    Public Function GetTemplateFieldStruct() As BusinessLayer.CLS_Template_Field_Collection Implements BusinessLayer.InternalBooks.IInternalBook.GetTemplateFieldStruct
        ' Template is assigned only after all ten fields have been added. On any exception the
        ' Catch rethrows, so a caller gets either the complete collection or an exception, never
        ' Nothing or a partial list.
        Dim Template As BusinessLayer.CLS_Template_Field_Collection = Nothing
        Try
            Dim Collection As New BusinessLayer.CLS_Template_Field_Collection
            ' One variable is reused for every field. Each block must start with New, or the same
            ' object would be added again and its later assignments would overwrite the earlier
            ' entry.
            Dim Field As CLS_Template_Fields

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 5
            Field.Description = "IDCAPTURA"
            Field.FieldName = "IDCAPTURA"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            ' Every field, numeric ones included, uses Length 50.
            Field.Length = 50
            ' Letter is empty here and on SECCION, isGRUPO, isABONO and isCARGO. NOMBRECAMPO,
            ' BOOK, PLANTILLA, TIPOCAMPO and IsIdCaptura take A to E in that order.
            Field.Letter = ""
            Field.Read_Only = True
            ' All ten fields share SectionType "E".
            Field.SectionType = "E"
            ' The position of a field n places after this one, counting from zero, follows Coord_Y
            ' = 5 + 20n and TabIndex = 4n.
            Field.TabIndex = 0
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 25
            Field.Description = "NOMBRECAMPO"
            Field.FieldName = "NOMBRECAMPO"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "A"
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 4
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 45
            Field.Description = "BOOK"
            Field.FieldName = "BOOK"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "B"
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 8
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 65
            Field.Description = "PLANTILLA"
            Field.FieldName = "PLANTILLA"
            Field.FieldType = "NUMERO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "C"
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 12
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 85
            Field.Description = "TIPOCAMPO"
            Field.FieldName = "TIPOCAMPO"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = "D"
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 16
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 105
            Field.Description = "SECCION"
            Field.FieldName = "SECCION"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 20
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 125
            Field.Description = "isGRUPO"
            ' isGRUPO, isABONO and isCARGO are declared TEXTO, not numeric, so their stored values
            ' are text.
            Field.FieldName = "isGRUPO"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 24
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 145
            Field.Description = "isABONO"
            Field.FieldName = "isABONO"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 28
            Collection.Add(Field)

            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 165
            Field.Description = "isCARGO"
            Field.FieldName = "isCARGO"
            Field.FieldType = "TEXTO"
            Field.isMandatory = True
            Field.Length = 50
            Field.Letter = ""
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 32
            Collection.Add(Field)

            ' This is the tenth field (n = 9): 5 + 20·9 = 185 and 4·9 = 36. A field appended after
            ' it keeps the pattern with Y 205 and TabIndex 40.
            Field = New CLS_Template_Fields
            Field.Coord_X = 5
            Field.Coord_Y = 185
            Field.Description = "isIdCaptura"
            ' FieldName, not Description, is the column name. The two differ here only in the case
            ' of the first letter.
            Field.FieldName = "IsIdCaptura"
            Field.FieldType = "NUMERO"
            ' This is the only field whose isMandatory is False. Every other field above sets
            ' True.
            Field.isMandatory = False
            Field.Length = 50
            Field.Letter = "E"
            Field.Read_Only = True
            Field.SectionType = "E"
            Field.TabIndex = 36
            Collection.Add(Field)

            ' Publishing the local collection only at this point is what keeps a failure partway
            ' through from leaving Template partly filled.
            Template = Collection
        Catch ex As Exception
            ' The logged prefix is "CLS_CONFCAPTURA", not this class name, so search the console
            ' output for that text.
            Dim msg As String = "CLS_CONFCAPTURA.GetTemplateFieldStruct: " & ex.Message
            ' Output goes only to the console, through Console.WriteLine, not through any logger.
            Console.WriteLine(msg)
            ' The caller receives the original exception without the prefix, which only reaches
            ' the console.
            Throw ex
        End Try
        ' Reached only when the Try block completes, so the value returned here always holds the
        ' ten fields in the order they were added.
        Return Template
    End Function

#End Region
End Class
End Namespace
