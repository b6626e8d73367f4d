Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK

Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' Business layer for the "ProductosSatelite" internal book: the satellite products and the
''' executable each one installs. Reading is passed straight to CLS_ProductoSatelliteDAL.
''' </summary>
Public Class CLS_ProductoSatelliteBAL
    Inherits CLS_InternalBook
    Implements IInternalBook

    ''' <summary>
    ''' BookName returns this constant but, unlike the other three properties, carries no Implements
    ''' clause, so it is reached through the class and not through IInternalBook.
    ''' </summary>
    Public Const m_BookName As String = "ProductosSatelite"
    Public Const m_BookDescription As String = "Productos satélite"
    Public Const m_Version As String = "1.0.0.0"

    ''' <summary>
    ''' Created with each instance; GetProductos passes its result through unchanged and only
    ''' rewraps errors.
    ''' </summary>
    Dim m_ProductoSatelliteDAL As New DataLayer.InternalBooks.CLS_ProductoSatelliteDAL

    Public Function GetProductos() As List(Of EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo)
        Try
            Return m_ProductoSatelliteDAL.GetProductos()
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductos: {0}", ex.Message))
        End Try
    End Function

    Public ReadOnly Property BookName As String
        Get
            Return m_BookName
        End Get
    End Property

    Public ReadOnly Property BookDescription As String Implements IInternalBook.BookDescription
        Get
            Return m_BookDescription
        End Get
    End Property

#Region "Template de la tabla"
    Public ReadOnly Property Version As String Implements IInternalBook.Version
        Get
            Return m_Version
        End Get
    End Property

    Public ReadOnly Property FixedHeaderTable As Boolean Implements IInternalBook.FixedHeaderTable
        Get
            ' Constant for every instance of this book, independent of any stored data.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Name (the product's program code) and ExeFile (its executable's file name).
    ''' </summary>
    Public Function GetTemplateFieldStruct() As CLS_Template_Field_Collection Implements IInternalBook.GetTemplateFieldStruct
        ' A new collection and new field objects are built on each call, so a caller that changes
        ' them does not affect later calls.
        Dim Collection As New CLS_Template_Field_Collection
        ' Name keeps the class defaults Length 50 and Width 112; it is the only field marked
        ' Unique.
        Collection.Add(New CLS_Template_Fields With {.BaseField = 1, .Coord_X = 5, .Coord_Y = 5, .Description = "Producto", .FieldName = "Name", .FieldType = "TEXTO",
                                                     .isMandatory = True, .Unique = True, .TabIndex = 0})
        ' ExeFile sits 20 below Name (Coord_Y 25 against 5), gets Length 100 and TabIndex 5, so it
        ' follows Name in tab order.
        Collection.Add(New CLS_Template_Fields With {.BaseField = 2, .Coord_X = 5, .Coord_Y = 25, .Description = "Ejecutable", .FieldName = "ExeFile", .FieldType = "TEXTO",
                                                     .isMandatory = True, .Length = 100, .TabIndex = 5})
        Return Collection
    End Function
#End Region

End Class
End Namespace
