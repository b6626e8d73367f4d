Namespace eBook.Forms
''' <summary>
''' Screen xEBD220010: opens with the members its callers set.
''' </summary>
Public Class xEBD220010
    Inherits Common.eBookGeneralRibbonForm

    Public Property AccountingSystemInfo As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.CLS_AccountingSystemInfo
    Public Property ProgramName As String
    Public Property SectionName As String
    Public Property TipoDeProceso As String
End Class
End Namespace
