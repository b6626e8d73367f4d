Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' Base of the books the product keeps for itself (each one an IInternalBook with a BookName).
''' </summary>
Public Class CLS_InternalBook

    ''' <summary>
    ''' The book's structure from its IInternalBook members: header table named as the book (and
    ''' detail table as the book plus "Det") where FixedHeaderTable, else the registry's default.
    ''' </summary>
    Public Function GetBookStructure(AssemblyName As String) As CLS_BookStructure
        Try
            Dim Book As IInternalBook = Me
            Dim Name As String = CObj(Me).BookName
            Dim BookInfo As New CLS_BookInfo With {.Name = Name, .Description = Book.BookDescription,
                                                  .HeaderTableName = If(Book.FixedHeaderTable, Name, Nothing),
                                                  .DetailTableName = If(Book.FixedHeaderTable, Name & "Det", Nothing)}
            Return New CLS_BookStructure(AssemblyName, BookInfo, Book.BookDescription, New CLS_Template With {.Description = Name, .Fields = Book.GetTemplateFieldStruct()})
        Catch ex As Exception
            Throw New Exception(String.Format("GetBookStructure: {0}", ex.Message), ex)
        End Try
    End Function

End Class
End Namespace
