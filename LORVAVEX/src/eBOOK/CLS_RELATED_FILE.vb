' Holds one attached file: its stored path, its name, a content-type value kept as extension, and
' its bytes. The parameterless constructor sets empty strings and a one-element byte array. The
' bookCode constructor starts from those defaults and then loads the first dbFILESATTACH row
' linked to that book through the shared daConfig adapter from Configuracion.
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBOOK
Public Class CLS_RELATED_FILE
    Private fileName_, extension_, fullPath_ As String
    Private fileData_() As Byte
    Public Property fileName() As String
        Get
            Return fileName_
        End Get
        Set(ByVal Value As String)
            fileName_ = Value
        End Set
    End Property
    Public Property extension() As String
        Get
            Return extension_
        End Get
        Set(ByVal Value As String)
            extension_ = Value
        End Set
    End Property
    Public Property fullPath() As String
        Get
            Return fullPath_
        End Get
        Set(ByVal Value As String)
            fullPath_ = Value
        End Set
    End Property
    Public Property fileData() As Byte()
        Get
            Return fileData_
        End Get
        Set(ByVal Value As Byte())
            fileData_ = Value
        End Set
    End Property
    Public Sub New()
        fileName_ = ""
        extension_ = ""
        fullPath_ = ""
        ReDim fileData_(0)
    End Sub
    Public Sub New(ByVal bookCode As Integer)
        Me.New()
        Try
            Dim DatosBloque As New DataTable("DatosBloque")
            ' This overwrites the command text on the module-wide daConfig adapter, so later users
            ' of daConfig run this query unless they set their own.
            daConfig.DataAdapter.SelectCommand.CommandText = _
                "SELECT * from dbFILESATTACH f where " & _
                "f.programsec='dbCONF_BLOQ' and f.IDSEC = " & _
                bookCode
            Dim TablaX As New DataTable("Datos")
            daConfig.DataAdapter.Fill(TablaX)
            ' When no row matches, the defaults from New() remain. After a failure, any fields
            ' already set keep their values.
            If TablaX.Rows.Count > 0 Then
                Dim fila As DataRow = TablaX.Rows(0)
                fullPath_ = fila("FILENAME").ToString
                fileName_ = System.IO.Path.GetFileName(fullPath_)
                ' extension takes the CONTENTTYPE column, not the suffix of the file name.
                extension_ = fila("CONTENTTYPE").ToString
                ReDim fileData_(CInt(fila("FILESIZE").ToString))
                ' The array sized from FILESIZE is replaced by the FILEDATA value, so fileData
                ' ends up with that value's length.
                fileData_ = fila("FILEDATA")
            End If
        Catch ex As Exception
            MessageBox.Show("Error en la función CLS_RELATED_FILE.new: " & ex.Message, _
                            "Error")
        End Try
    End Sub
End Class
End Namespace
