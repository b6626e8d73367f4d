Namespace eBook.EntityObjects
''' <summary>
''' An accounting system (dbACCOUNTINGSYSTEM).
''' </summary>
Public Class CLS_AccountingSystemInfo

    Public Property Id As Integer
    Public Property Clave As String
    Public Property Nombre As String
    Public Property BookRelacionCuentaDepto As Integer

End Class
End Namespace
