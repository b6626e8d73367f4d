' Business layer for the "Meses" book, a two-column table of month numbers and names.
' GetTemplateFieldCollection is the one source of the field layout, used by both
' GetTemplateFieldStruct and GetBookStructure. The column names it defines, NumeroMes and
' NombreMes, are the ones InsertaRegistrosDefault fills and the help methods point to. The help
' methods look the book up by m_BookName and do nothing unless its Id is positive, so the book
' must already be registered. Data access goes through a shared DAL method, so no connection
' string is held here.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer

Namespace eBOOK.BusinessLayer.InternalBooks
Public Class CLS_MesesBAL
    Inherits CLS_InternalBook
    Implements IInternalBook

    Public Const m_BookName As String = "Meses"
    ''' <summary>
    ''' Empty description, returned unchanged by BookDescription. GetBookStructure sets its own
    ''' description text instead.
    ''' </summary>
    Public Const m_BookDescription As String = ""
    Public Const m_Version As String = "4.0.5.9"
    Public Const m_FixedTableName As Boolean = True

#Region "Template de la tabla"
    ''' <summary>
    ''' Builds a new collection on each call: NumeroMes (numeric, unique, width 112) above NombreMes
    ''' (text, width 400). They sit at Coord_Y 25 and 45 with TabIndex 10 and 15.
    ''' </summary>
    Public Function GetTemplateFieldCollection() As BusinessLayer.CLS_Template_Field_Collection
        Dim TemplateFieldCollection As New CLS_Template_Field_Collection
        Dim TemplateField As New CLS_Template_Fields

        TemplateField = New CLS_Template_Fields()
        TemplateField.BaseField = 1
        TemplateField.Coord_X = 5
        TemplateField.Coord_Y = 25
        TemplateField.Description = "Número De Mes"
        TemplateField.FieldName = "NumeroMes"
        TemplateField.FieldType = "NUMERO"
        TemplateField.Hide = False
        TemplateField.isMandatory = True
        TemplateField.Length = 50
        TemplateField.Letter = ""
        TemplateField.Read_Only = False
        TemplateField.SectionType = "E"
        TemplateField.TabIndex = 10
        ' Only NumeroMes is marked unique, so two rows may share a name but not a number.
        TemplateField.Unique = True
        TemplateField.Width = 112
        TemplateFieldCollection.Add(TemplateField)

        TemplateField = New CLS_Template_Fields()
        TemplateField.BaseField = 2
        TemplateField.Coord_X = 5
        TemplateField.Coord_Y = 45
        TemplateField.Description = "Nombre De Mes"
        TemplateField.FieldName = "NombreMes"
        TemplateField.FieldType = "TEXTO"
        TemplateField.Hide = False
        TemplateField.isMandatory = True
        TemplateField.Length = 50
        TemplateField.Letter = ""
        TemplateField.Read_Only = False
        TemplateField.SectionType = "E"
        TemplateField.TabIndex = 15
        TemplateField.Width = 400
        TemplateFieldCollection.Add(TemplateField)

        Return TemplateFieldCollection
    End Function

    ''' <summary>
    ''' Header table and book name both take m_BookName, so the table is named "Meses" and the
    ''' detail table "MesesDet". The template's fields come from GetTemplateFieldCollection. Any
    ''' failure is rethrown with a "GetBookStructure:" prefix, with the original kept as
    ''' InnerException.
    ''' </summary>
    Public Overloads Function GetBookStructure(AssemblyName As String) As BusinessLayer.CLS_BookStructure
        Dim BookStructure As CLS_BookStructure = Nothing
        Try
            Dim BookInfo As CLS_BookInfo
            Dim Template As CLS_Template

            BookInfo = New CLS_BookInfo
            BookInfo.Description = "Meses cxc"
            BookInfo.HeaderTableName = m_BookName
            BookInfo.DetailTableName = "MesesDet"
            BookInfo.Name = m_BookName

            Template = New CLS_Template
            Template.Description = m_BookName
            Template.Fields = GetTemplateFieldCollection()
            BookStructure = New CLS_BookStructure(AssemblyName, BookInfo, "Book para Meses del sinf.", Template)
        Catch ex As Exception
            Throw New Exception(String.Format("GetBookStructure: {0}", ex.Message), ex)
        End Try
        Return BookStructure
    End Function
#End Region

    Public Function GetSimpleHelpTable() As DataTable
        Return DataLayer.InternalBooks.CLS_MesesDAL.GetSimpleHelpTable()
    End Function

    Public Sub InsertaRegistrosDefault()
        Try
            Dim month_bus As CLS_BookDataset
            Dim row As DataRow

            ' Loads the book's header rows that match the filter "num_doc > 0" through
            ' CLS_BookDataset.
            month_bus = New CLS_BookDataset(CLS_MesesBAL.m_BookName, "num_doc > 0")

            ' Seeding runs only when the header table exists and is empty. Any existing row, even
            ' a single month, leaves the table untouched, so repeated calls add nothing.
            If month_bus.HeaderTable IsNot Nothing Then
                If month_bus.HeaderTable.Rows.Count = 0 Then
                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "1"
                    row.Item("NombreMes") = "Enero"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "2"
                    row.Item("NombreMes") = "Febrero"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "3"
                    row.Item("NombreMes") = "Marzo"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "4"
                    row.Item("NombreMes") = "Abril"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "5"
                    row.Item("NombreMes") = "Mayo"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "6"
                    row.Item("NombreMes") = "Junio"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "7"
                    row.Item("NombreMes") = "Julio"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "8"
                    row.Item("NombreMes") = "Agosto"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "9"
                    row.Item("NombreMes") = "Septiembre"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "10"
                    row.Item("NombreMes") = "Octubre"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "11"
                    row.Item("NombreMes") = "Noviembre"
                    month_bus.HeaderTable.Rows.Add(row)

                    row = month_bus.HeaderTable.NewRow()
                    row.Item("NumeroMes") = "12"
                    row.Item("NombreMes") = "Diciembre"
                    month_bus.HeaderTable.Rows.Add(row)
                    ' One Update after all twelve rows are added sends them together. If an
                    ' exception occurs before this line, Update is not called.
                    month_bus.Update()
                End If
            End If
        Catch ex As Exception
            'reporta el error que se presento
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Crea o Actualiza Helper del Mes, buscando si ya existe en los books
    ''' </summary>
    Public Function CreateOrUpdateHelper(ByVal bookName As String, ByVal HelpInfo As CLS_TabEstInfo, Optional ByVal sufix As String = Nothing) As Integer
        ' If bookName is empty, HelpInfo is Nothing or the book is not found, nothing is saved and
        ' the function returns 0, the Integer default of its unassigned result.
        Try
            ' The id is looked up by the same description that is written below. For example,
            ' bookName "Meses" with sufix "-" gives "AYUDA-Meses-", and with sufix Nothing gives
            ' "AYUDA-Meses", since String.Format renders Nothing as empty.
            Dim HelpID = New CLS_HELP().GetHelpId(String.Format("AYUDA-{0}{1}", bookName, sufix))
            If Not String.IsNullOrEmpty(bookName) And HelpInfo IsNot Nothing Then
                Dim book As CLS_BookInfo = New CLS_Book().GetBook(bookName)
                If book IsNot Nothing AndAlso book.Id > 0 Then
                    HelpInfo.Id = HelpID
                    ' For a book with Id 7 and sufix "-", Code becomes "AF4-7-" and Description
                    ' "AYUDA-Meses-". The id found above is set on HelpInfo before saving.
                    ' Description is built from book.Name, while the lookup used the bookName
                    ' argument.
                    HelpInfo.Code = String.Format("AF4-{0}{1}", book.Id, sufix)
                    HelpInfo.Description = String.Format("AYUDA-{0}{1}", book.Name, sufix)
                    HelpInfo.TableName = book.HeaderTableName

                    'Guardar registros para tabla
                    CreateOrUpdateHelper = New CLS_HELP().Save(HelpInfo)
                End If
            End If
        Catch ex As Exception
            ' Wraps the error with the method name. The original exception is not attached as
            ' InnerException.
            Throw New Exception(String.Format("Error en CLS_MesesBAL.CreateOrUpdateHelper: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Registers the month help with no suffix, giving the description "AYUDA-Meses" and a code of
    ''' "AF4-" plus the book id.
    ''' </summary>
    Public Function CreateOrUpdateHelperMonths() As Integer
        Try
            Return CreateOrUpdateHelper(m_BookName, New CLS_TabEstInfo() With {.Header1 = "Número De Mes", .Field1 = "NumeroMes", .Header2 = "Nombre De Mes", .Field2 = "NombreMes"})
        Catch ex As Exception
            Throw New Exception(String.Format("Error en CLS_MesesBAL.CreateOrUpdateHelperMonths: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Same as CreateOrUpdateHelperMonths but with the suffix "-", which gives the "AYUDA-Meses-"
    ''' description that GetHelp_Meses searches for.
    ''' </summary>
    <Obsolete("Usar CreateOrUpdateHelperMonths", False)>
    Protected Friend Function CreateOrUpdateHelperMonths2() As Integer
        Try
            Return CreateOrUpdateHelper(m_BookName, New CLS_TabEstInfo() With {.Header1 = "Número De Mes", .Field1 = "NumeroMes", .Header2 = "Nombre De Mes", .Field2 = "NombreMes"}, "-")
        Catch ex As Exception
            Throw New Exception(String.Format("Error en CLS_MesesBAL.CreateOrUpdateHelperMonths2: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Searches through FindBy with a criteria object whose Description is "AYUDA-Meses-" and
    ''' returns the first result's Id. Only when there is no result does it fill the same fields and
    ''' save a new active help, whose Code is "AF4-" plus the book id with no suffix. Returns 0 if
    ''' the book is not registered.
    ''' </summary>
    <Obsolete("Obsoleto para crear u obtener la 'AYUDA-Meses-' en cambio usar CLS_HELP().GetHelpId('AYUDA-Meses') o MesBAL.CreateOrUpdateHelperMonths", False)>
    Public Shared Function GetHelp_Meses() As Integer
        Try
            Dim HelpID As Integer
            Dim BookBus As CLS_Book
            Dim Book As CLS_BookInfo

            BookBus = New CLS_Book()
            Book = BookBus.GetBook(m_BookName)
            If Book IsNot Nothing AndAlso Book.Id > 0 Then
                Dim HelpBus As CLS_HELP
                Dim HelpInfoBus As CLS_TabEstInfo
                Dim Coincidences As List(Of CLS_TabEstInfo)

                HelpBus = New CLS_HELP
                HelpInfoBus = New CLS_TabEstInfo
                HelpInfoBus.Description = "AYUDA-Meses-"
                Coincidences = HelpBus.FindBy(HelpInfoBus)
                If Coincidences IsNot Nothing AndAlso Coincidences.Count > 0 Then
                    ' With several results, the first in the list returned by FindBy is used.
                    HelpID = Coincidences(0).Id
                Else
                    'Guardar registros para tabla
                    HelpInfoBus.Field1 = "NumeroMes"
                    HelpInfoBus.Field2 = "NombreMes"
                    HelpInfoBus.Header1 = "Número De Mes"
                    HelpInfoBus.Header2 = "Nombre De Mes"
                    HelpInfoBus.TableName = Book.HeaderTableName
                    HelpInfoBus.Code = "AF4-" + Book.Id.ToString()
                    HelpInfoBus.Status = CLS_TabEstInfo.eStatus.Activo
                    HelpID = HelpBus.Save(HelpInfoBus)
                End If
            End If
            Return HelpID
        Catch ex As Exception
            Throw ex
        End Try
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

    Public ReadOnly Property Version As String Implements BusinessLayer.InternalBooks.IInternalBook.Version
        Get
            Return m_Version
        End Get
    End Property

    ''' <summary>
    ''' Always True; m_FixedTableName is not read.
    ''' </summary>
    Public ReadOnly Property FixedHeaderTable As Boolean Implements BusinessLayer.InternalBooks.IInternalBook.FixedHeaderTable
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Interface entry point. It delegates so that the interface and GetBookStructure share one
    ''' layout.
    ''' </summary>
    Public Function GetTemplateFieldStruct() As BusinessLayer.CLS_Template_Field_Collection Implements BusinessLayer.InternalBooks.IInternalBook.GetTemplateFieldStruct
        Return GetTemplateFieldCollection()
    End Function

End Class
End Namespace
