Namespace eBook.BusinessLayer
''' <summary>
''' One field of a book's template: its column (FieldName, FieldType, Length), its capture control
''' and the control's place on the form.
''' </summary>
Public Class CLS_Template_Fields

    Public Property Id As Integer
    Public Property BaseField As Integer
    Public Property FieldName As String = String.Empty
    Public Property FieldType As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property Documentation As String = String.Empty
    Public Property DefaultValue As String = String.Empty
    Public Property HourType As Boolean
    Public Property Read_Only As Boolean
    Public Property isMandatory As Boolean
    Public Property Hide As Boolean
    Public Property Unique As Boolean
    Public Property Letter As String = String.Empty
    Public Property Length As Integer = 50
    Public Property SectionType As String = "E"
    Public Property Coord_X As Integer
    Public Property Coord_Y As Integer
    Public Property Width As Integer = 112
    Public Property TabIndex As Integer

End Class
End Namespace
