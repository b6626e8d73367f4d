Namespace eBook.Forms
''' <summary>
''' Screen xEBC850010: opens with the members its callers set.
''' </summary>
Public Class xEBC850010
    Inherits Common.eBookGeneralRibbonForm

    Public Property idConfigIntegrador As Integer
    Public Property ClientId As Integer
    Public Property dtCoreBusiness As DataTable
    Public Property dtExecutives As DataTable
    Public Property dtCountry As DataTable
    Public Property dtState As DataTable
    Public Property dtMarketSegment As DataTable
    Public Property dtStatus As DataTable
End Class
End Namespace
