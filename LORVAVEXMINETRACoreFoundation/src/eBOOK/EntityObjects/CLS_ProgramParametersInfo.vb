Namespace eBook.EntityObjects
''' <summary>
''' A parameter of a stored procedure (dbPROCEDURE_PARAMS): its name and the prompt shown for it.
''' </summary>
Public Class CLS_ProgramParametersInfo

    Public Property Id As Integer
    Public Property ProcedureId As Integer
    Public Property Name As String
    Public Property Prompt As String

End Class
End Namespace
