' Splits a string on a separator and returns the pieces one at a time, then "" once they run out.
' init must be called first; setSeparator splits again and restarts the sequence.
Namespace eBOOK
Public Class CLS_Tokenizer
    Private s As String
    Private i As Integer
    Private sep As String = " "
    Private stokens() As String
    Public Sub init(ByVal st As String)
        s = st : setSeparator(" ")
    End Sub
    Public Sub setSeparator(ByVal sp As String)
        sep = sp
        stokens = Split(s, sp)
        i = -1
    End Sub
    Public Function nextToken() As String
        If i < stokens.GetUpperBound(0) Then
            i = i + 1
            nextToken = stokens(i)
        Else
            nextToken = ""
        End If
    End Function
End Class
End Namespace
