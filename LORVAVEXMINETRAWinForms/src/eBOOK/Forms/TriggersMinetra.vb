Namespace eBook.Forms
''' <summary>
''' Screen TriggersMinetra: opens with the members its callers set.
''' </summary>
Public Class TriggersMinetra
    Inherits Common.eBookGeneralRibbonForm
End Class
End Namespace
