Namespace eBook.Forms
''' <summary>
''' Screen xEBD240010: opens with the members its callers set.
''' </summary>
Public Class xEBD240010
    Inherits Common.eBookGeneralRibbonForm

    Public Property AccountingSystemInfo As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.CLS_AccountingSystemInfo
End Class
End Namespace
