' Holds the Excel import settings of one book and template, kept in dbExcelImportConf as one row
' per spreadsheet column and keyed by book code, template code and book name. The three-argument
' constructor loads those rows into parallel arrays indexed by column position and derives
' ColumnCode from them. saveConf writes the arrays back by replacing every row of the same key.
' Load and save failures are shown in a message box rather than thrown, so callers can receive an
' object that is only partly filled.
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.GLOBAL
Namespace eBook
Public Class CLS_EXCEL_IMPORT_CNF
    Private WorkSheetName_ As String = ""
    Private BookName_ As String = ""
    ''' <summary>
    ''' Parallel arrays where element i of each describes the i-th saved column. They start with one
    ''' empty slot, so an instance that loaded nothing still has Length 1, and saveConf builds one
    ''' insert for it.
    ''' </summary>
    Private includeColumn_(0), ColumnName_(0), ColumnType_(0) As String
    ''' <summary>
    ''' Positions in the arrays of the columns marked "I". It stays Nothing until a load finds at
    ''' least one such column.
    ''' </summary>
    Private ColumnCode_() As Integer
    ''' <summary>
    ''' Both codes stay -1 until a load finds matching rows.
    ''' </summary>
    Private bookCode_ As Integer = -1
    Private templateCode_ As Integer = -1
    Private lastFolio_ As Integer = 1
    ''' <summary>
    ''' Read from ULT_IMPORT on load; saveConf does not write it and stores the server's current
    ''' time instead.
    ''' </summary>
    Private lastImportDate_ As Date
    Private lastFileImported_ As String
    Public Property lastImportDate() As Date
        Get
            Return lastImportDate_
        End Get
        Set(ByVal Value As Date)
            lastImportDate_ = Value
        End Set
    End Property
    Public Property lastFileImported() As String
        Get
            Return lastFileImported_
        End Get
        Set(ByVal Value As String)
            lastFileImported_ = Value
        End Set
    End Property
    Public Property bookCode() As Integer
        Get
            Return bookCode_
        End Get
        Set(ByVal Value As Integer)
            bookCode_ = Value
        End Set
    End Property
    Public Property templateCode() As Integer
        Get
            Return templateCode_
        End Get
        Set(ByVal Value As Integer)
            templateCode_ = Value
        End Set
    End Property
    Public Property WorkSheetName() As String
        Get
            Return WorkSheetName_
        End Get
        Set(ByVal Value As String)
            WorkSheetName_ = Value
        End Set
    End Property
    Public Property BookName() As String
        Get
            Return BookName_
        End Get
        Set(ByVal Value As String)
            BookName_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Replacing these arrays does not recompute ColumnCode, which is derived only while loading.
    ''' </summary>
    Public Property IncludeColumn() As String()
        Get
            Return includeColumn_
        End Get
        Set(ByVal Value As String())
            includeColumn_ = Value
        End Set
    End Property
    Public Property ColumnName() As String()
        Get
            Return ColumnName_
        End Get
        Set(ByVal Value As String())
            ColumnName_ = Value
        End Set
    End Property
    Public Property ColumnType() As String()
        Get
            Return ColumnType_
        End Get
        Set(ByVal Value As String())
            ColumnType_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Not stored in the table and not read by saveConf.
    ''' </summary>
    Public Property ColumnCode() As Integer()
        Get
            Return ColumnCode_
        End Get
        Set(ByVal Value As Integer())
            ColumnCode_ = Value
        End Set
    End Property
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The column settings of a common template: the rows that option DEA saved for it with book
    ''' code 0 and no book name, so a new book follows its template. The template's code is kept
    ''' even when nothing is saved for it.
    ''' </summary>
    Public Sub New(ByVal templateCode As Integer)
        Me.New(0, templateCode, "")
        templateCode_ = templateCode
    End Sub
    ''' <summary>
    ''' Loads the rows whose book code, template code and book name all match exactly. With no
    ''' match, every field keeps its default, including both codes at -1.
    ''' </summary>
    Public Sub New(ByVal bookCode As Integer, ByVal templatecode As Integer, _
                    ByVal bookname As String)
        Dim i As Integer
        Dim da As New CLS_DATA(CONFIG.SystemConnectionString)
        Dim ds As New DataSet("DS2_")
        Dim iCount As Integer : Dim ic As Integer = 0
        Try
            ' The codes are integers, so they are concatenated directly, while the name's single
            ' quotes are doubled to keep it one string literal. ORDER BY id fixes the array
            ' positions that ColumnCode refers to.
            Dim sql As String = "SELECT * FROM dbExcelImportConf where " & _
                       "CVE_BLOQ=" & bookCode & " and ID_DOC=" & templatecode & _
                       " and DES_BLOQ='" & Replace(bookname, "'", "''") & "'  " & _
                       "ORDER BY id;"
            da.SetDataAdapter_(sql)
            da.DataAdapter.Fill(ds, "List")
            iCount = ds.Tables("List").Rows.Count
            If iCount > 0 Then
                ' Sheet, name and last import come from the first row only; saveConf writes the
                ' same values on every row of the key.
                WorkSheetName_ = ds.Tables("List").Rows(0).Item("HOJA_TRABAJO").ToString.Trim
                BookName_ = ds.Tables("List").Rows(0).Item("DES_BLOQ").ToString.Trim
                bookCode_ = bookCode
                templateCode_ = templatecode
                lastImportDate_ = CDate(ds.Tables("List").Rows(0).Item("ULT_IMPORT"))
                lastFileImported_ = CStr(ds.Tables("List").Rows(0).Item("ULT_ARCHIVO"))
                ReDim includeColumn_(iCount - 1)
                ReDim ColumnName_(iCount - 1)
                ReDim ColumnType_(iCount - 1)
                ' The loop is 1-based, so every array and row index is shifted down by one.
                For i = 1 To iCount
                    includeColumn_(i - 1) = ds.Tables("List").Rows(i - 1).Item("INC_COL")
                    ColumnName_(i - 1) = ds.Tables("List").Rows(i - 1).Item("NOM_COL")
                    ColumnType_(i - 1) = ds.Tables("List").Rows(i - 1).Item("TIP_COL")
                Next

                ic = 0
                For i = 1 To iCount
                    If includeColumn_(i - 1) = "I" Then
                        ReDim Preserve ColumnCode_(ic)
                        ColumnCode_(ic) = i - 1
                        ic = ic + 1
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error is shown to the user and not rethrown; fields set before the failure keep
            ' their values.
            MessageBox.Show("Error al tratar de inicializar objeto " & _
                        "CLS_EXCEL_IMPORT_CNF: " & ex.Message)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the saved settings of this key: a delete of all its rows, then one insert per
    ''' element of includeColumn_.
    ''' </summary>
    Public Sub saveConf()
        'proceso para salvar la configuracion de importacion de archivos
        Try
            'eliminamos la Configuracion
            Dim sql As String = "delete from dbExcelImportConf " & _
                     "where cve_bloq=" & bookCode_ & _
                     " and id_doc=" & templateCode_ & " and des_bloq='" & _
                     Replace(BookName_, "'", "''") & "'" & ";"
            'insertamos los Encabezados
            Dim sql2 As String = "insert into dbExcelImportConf " & _
                        "(CVE_BLOQ,ID_DOC,HOJA_TRABAJO,DES_BLOQ,ULT_IMPORT," & _
                        "ULT_ARCHIVO,INC_COL,NOM_COL,TIP_COL) values ("
            ' ColumnName_ and ColumnType_ are read at the same index, so they must be at least as
            ' long as includeColumn_. Every row gets the same sheet, name, file and getdate()
            ' time.
            For i As Integer = 1 To includeColumn_.Length
                sql = sql & sql2 & bookCode_ & "," & templateCode_ & _
               ",'" & Replace(WorkSheetName_, "'", "''") & "','" & Replace(BookName_, "'", "''") & "',getdate(),'" & _
               Replace(lastFileImported_, "'", "''") & "','" & Replace(includeColumn_(i - 1), "'", "''") & "','" & _
               Replace(ColumnName_(i - 1), "'", "''") & "','" & Replace(ColumnType_(i - 1), "'", "''") & "');"
            Next
            ' The delete and all inserts are sent as one command text. With an empty
            ' includeColumn_ the batch is only the delete, which clears the key.
            SqlHelper.ExecuteNonQuery(sql, CONFIG.SystemConnectionString)
        Catch ex As Exception
            ' Shown to the user and not rethrown, so the caller cannot tell that nothing was
            ' saved.
            MessageBox.Show("No se pudo Salvar la Configuracion de esta " & _
                            "importacion: " & ex.Message)
        Finally
        End Try
    End Sub
End Class
End Namespace
