Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects

Namespace Estuder.BusinessLayer
''' <summary>
''' Version information of the installed product.
''' </summary>
Public Class CLS_ProductInfo

    ''' <summary>
    ''' The stored configuration; an empty one when nothing is stored.
    ''' </summary>
    Public Function GetEntityObject() As CLS_EstuderConfigurationInfo
        Return If(New CLS_CONFIG99().GetConfig(), New CLS_EstuderConfigurationInfo)
    End Function

End Class
End Namespace
