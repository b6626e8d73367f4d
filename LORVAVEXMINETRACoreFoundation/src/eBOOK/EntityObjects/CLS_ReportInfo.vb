Namespace eBook.EntityObjects
''' <summary>
''' A report (dbREPORTS): its name and the mail help that goes with it.
''' </summary>
Public Class CLS_ReportInfo

    Public Property Name As String
    Public Property IdMailHelp As Integer

End Class
End Namespace
