Namespace eBook.EntityObjects
''' <summary>
''' A file attached to a record of a program (dbFILESATTACH): ProgramSec names the table, IdSec the
''' record.
''' </summary>
Public Class CLS_FileAttachInfo

    Public Property ProgramSec As String
    Public Property IdSec As Integer
    Public Property FileName As String
    Public Property ContentType As String
    Public Property AttachDate As Date
    Public Property FileData As Byte()

End Class
End Namespace
