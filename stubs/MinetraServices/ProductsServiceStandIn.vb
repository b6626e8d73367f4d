' Stand-in for the maker's products web service (not the real one): it records each
' RegisterProductVersion it receives (user, password, projectCode, productName, version) in
' Registrations and prints it; any other operation is refused with a fault.
Public Class ProductsServiceStandIn
    Inherits SoapStandIn

    Public ReadOnly Registrations As New List(Of Dictionary(Of String, String))

    Protected Overrides Function Answer(operation As String, parameters As Dictionary(Of String, String)) As Object
        If operation <> "RegisterProductVersion" Then Throw New Exception("Operación no disponible: " & operation)
        SyncLock Registrations
            Registrations.Add(parameters)
        End SyncLock
        Console.WriteLine("ProductsService: proyecto {0} registra {1} {2}", parameters("projectCode"), parameters("productName"), parameters("version"))
        Return Nothing
    End Function
End Class
