Imports SQLStrings = Ixleza.ElvaLia.SQLClient.Utils.Strings

Public Class SQLStringTests
    <Fact>
    Public Sub CutToLengthKeepsQuotesPaired()
        ' "Rock'n'Roll" is escaped to "Rock''n''Roll"; five characters would end inside the first pair.
        Assert.Equal("Rock", SQLStrings.CorrectSQLString("Rock'n'Roll", 5, False))
        Assert.Equal("Rock", SQLStrings.CorrectSQLStringRaw("Rock'n'Roll", 5))
        Assert.Equal("Rock''", SQLStrings.CorrectSQLStringRaw("Rock'n'Roll", 6))
    End Sub
End Class
