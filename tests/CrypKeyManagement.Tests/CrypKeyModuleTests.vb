Imports CrypKeyManagement

''' <summary>CrypKeyModule's string helpers, where a search text could match without end.</summary>
Public Class CrypKeyModuleTests

    <Fact>
    Sub ReplaceAndSplit_EndWhenTheReplacementHoldsTheSearchTextOrTheSearchTextIsEmpty()
        Dim pieces() As String = Nothing
        Assert.Equal("xaax", CrypKeyModule.Replace("xax", "a", "aa"))
        Assert.Equal("ab", CrypKeyModule.Replace("ab", "", "x"))
        CrypKeyModule.Split("a,b", "", pieces)
        Assert.Equal({"a,b"}, pieces)
    End Sub
End Class
