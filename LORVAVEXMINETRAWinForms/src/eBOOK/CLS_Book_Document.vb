Namespace eBook
  ''' <summary>
  ''' The document of a book that its capture controls (CTRL_BASE) belong to.
  ''' </summary>
  Public Class CLS_Book_Document
  End Class
End Namespace
