Imports System.Windows.Forms

''' <summary>
''' Company search control: keeps the filter tables its callers read.
''' </summary>
Public Class CompanySearchXtraUserControl
    Inherits UserControl

    Public Property dtCoreBusiness As DataTable
    Public Property dtExecutives As DataTable
    Public Property dtCountry As DataTable
    Public Property dtState As DataTable
    Public Property dtMarketSegment As DataTable
    Public Property dtStatus As DataTable
End Class
