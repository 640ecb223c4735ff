Imports Ixleza.ERP.Logistics.Logging

' The route planner's log of errors and warnings as text.
Public Class LogClassTests

    <Fact>
    Public Sub WarningsStartOnTheirOwnLineAfterTheErrors()
        Dim log As New LogClass
        log.LogErrors.Add("E1")
        log.LogWarnings.Add("W1")
        ' Splitting with StringSplitOptions.None keeps empty pieces, so blank lines count toward
        ' the six.
        Dim lines = log.ToStringErrorsAndWarnings.Split({Environment.NewLine}, StringSplitOptions.None)
        Assert.Equal(6, lines.Length)
        ' A separator line closes the error block; the warnings header then carries the warning
        ' count.
        Assert.Equal("----------------------------------------------------------------", lines(2))
        Assert.Equal("--------------------------- 1 WARNINGS -------------------------", lines(3))
        Assert.Equal("W1", lines(4))
    End Sub

End Class
