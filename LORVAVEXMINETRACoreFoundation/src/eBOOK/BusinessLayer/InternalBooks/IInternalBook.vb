Namespace eBook.BusinessLayer.InternalBooks
''' <summary>
''' A book that the product keeps for itself: CLS_ChkNet.ChkNetVerifyTables makes sure it exists
''' at its Version with the fields of GetTemplateFieldStruct.
''' </summary>
Public Interface IInternalBook

    ReadOnly Property BookDescription As String
    ReadOnly Property Version As String
    ReadOnly Property FixedHeaderTable As Boolean
    Function GetTemplateFieldStruct() As CLS_Template_Field_Collection

End Interface
End Namespace
