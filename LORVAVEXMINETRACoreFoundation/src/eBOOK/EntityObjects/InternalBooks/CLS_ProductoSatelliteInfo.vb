Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' A satellite product of the "ProductosSatelite" book: its name (the program code) and the file
''' name of its executable.
''' </summary>
Public Class CLS_ProductoSatelliteInfo

    Public Property Name As String
    Public Property ExeFile As String

End Class
End Namespace
