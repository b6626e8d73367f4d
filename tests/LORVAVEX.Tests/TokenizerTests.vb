Imports LORVAVEX.eBOOK
Imports Xunit

Public Class TokenizerTests

    <Fact>
    Public Sub NextToken_GivesEachTokenThenEmpty()
        Dim t As New CLS_Tokenizer()
        t.init("a,,b")
        t.setSeparator(",")
        Assert.Equal("a", t.nextToken())
        ' Two adjacent separators give an empty token, and a used-up input also gives an empty
        ' string, as the last assertion shows.
        Assert.Equal("", t.nextToken())
        Assert.Equal("b", t.nextToken())
        Assert.Equal("", t.nextToken())
    End Sub

End Class
