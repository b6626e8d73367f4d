Namespace EntityObjects
''' <summary>
''' Whether a domain answered, with the error message when it did not.
''' </summary>
Public Class CLS_ADDomainAvailability_Info

    Public Property domainName As String
    Public Property available As Boolean
    Public Property errorMessage As String

End Class
End Namespace
