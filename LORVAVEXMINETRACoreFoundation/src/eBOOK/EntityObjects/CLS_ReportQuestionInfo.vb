Namespace eBook.EntityObjects
''' <summary>
''' A question (parameter) of a report or dashboard: its name and its type.
''' </summary>
Public Class CLS_ReportQuestionInfo

    Public Property Name As String
    Public Property Type As String

End Class
End Namespace
