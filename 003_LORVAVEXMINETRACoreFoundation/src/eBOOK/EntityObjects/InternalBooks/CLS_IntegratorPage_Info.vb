Namespace eBOOK.EntityObjects.InternalBooks
''' <summary>
''' A tab (page) of an integrator configuration.
''' </summary>
Public Class CLS_IntegratorPage_Info

    ''' <summary>
    ''' Relation between a field of the tab's source and a field of the parent document.
    ''' </summary>
    Public Class CLS_FieldRelation_Info
        Public Property FieldName As String
        Public Property ParentFieldName As String
    End Class

End Class
End Namespace
