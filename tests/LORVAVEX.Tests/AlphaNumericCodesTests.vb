Imports LORVAVEX.EVRERA.BusinessLayer
Imports Xunit

Public Class AlphaNumericCodesTests

    ''' <summary>
    ''' Digits run 0-9 and then A-Z; Z carries into a new leading 1, and in 0Z the carry turns the 0
    ''' into 1, giving 10.
    ''' </summary>
    <Theory>
    <InlineData("Y", "Z")>
    <InlineData("Z", "10")>
    <InlineData("0Z", "10")>
    Public Sub GetNextCode36_CountsThroughZ(actual As String, expected As String)
        Assert.Equal(expected, CLS_AlphaNumericCodes.GetNextCode36(actual))
    End Sub

    ''' <summary>
    ''' Any exception type passes. ZZZZ and the five-character AAAAA are taken as past the length
    ''' limit, and lowercase as outside the digit set.
    ''' </summary>
    <Theory>
    <InlineData("ZZZZ")>
    <InlineData("AAAAA")>
    <InlineData("a")>
    Public Sub GetNextCode36_RefusesMaximumLengthAndLowercase(code As String)
        Assert.ThrowsAny(Of Exception)(Sub() CLS_AlphaNumericCodes.GetNextCode36(code))
    End Sub

    ''' <summary>
    ''' Letters are lowercase with no zero digit, so zz carries to aaa rather than baa, and an empty
    ''' string starts at a.
    ''' </summary>
    <Theory>
    <InlineData("az", "ba")>
    <InlineData("zz", "aaa")>
    <InlineData("", "a")>
    Public Sub GetNextLetter_Carries(letter As String, expected As String)
        Assert.Equal(expected, CLS_AlphaNumericCodes.GetNextLetter(letter))
    End Sub

End Class
