Namespace EntityObjects
''' <summary>
''' A user read from a Windows domain.
''' </summary>
Public Class CLS_ADUser_Info

    ''' <summary>
    ''' The class sets nothing, so until assigned Enabled is False, Guid is Guid.Empty, the strings
    ''' are Nothing and the three dates are DateTime.MinValue.
    ''' </summary>
    Public Property Enabled As Boolean
    Public Property Guid As Guid
    Public Property SamAccountName As String
    Public Property Name As String
    Public Property GivenName As String
    Public Property Surname As String
    Public Property DisplayName As String
    Public Property Description As String
    Public Property LastLogon As DateTime
    Public Property UserPrincipalName As String
    Public Property WhenCreated As DateTime
    Public Property WhenChanged As DateTime

End Class
End Namespace
