Imports System.Threading
Imports Ixleza.ERP.Processing

Public Class AsyncLoaderTests

    ''' <summary>
    ''' Counts the runs of ProcessData and throws whenever Fail is set.
    ''' </summary>
    Private Class Loader : Inherits AsyncLoader
        Public Fail As Boolean
        Public Runs As Integer
        Protected Overrides Sub ProcessData()
            Runs += 1
            If Fail Then Throw New InvalidOperationException("broken")
        End Sub
    End Class

    <Fact>
    Public Sub SyncRunFinishesWithTheErrorText()
        Dim l As New Loader
        Dim finished As New List(Of String)
        AddHandler l.OnFinish, Sub(info) finished.Add(info)
        ' Process(False) runs on the calling thread, so each OnFinish call has already happened
        ' when the next line runs.
        l.Process(False)
        l.Fail = True
        l.Process(False)
        Assert.Equal(2, l.Runs)
        ' A successful run reports an empty string, and a failed run reports the exception's
        ' message.
        Assert.Equal({"", "broken"}, finished)
    End Sub

    <Fact>
    Public Sub AsyncRunFinishesOnTheWorker()
        Dim l As New Loader With {.Fail = True}
        Dim info As String = Nothing
        ' The handler runs on the worker, and the event lets the test wait up to 10 seconds for it
        ' before reading info.
        Using done As New ManualResetEventSlim
            AddHandler l.OnFinish, Sub(i)
                                       info = i
                                       ' info is assigned before Set, so the value read after Wait
                                       ' is the one from this run.
                                       done.Set()
                                   End Sub
            l.Process(True)
            Assert.True(done.Wait(10000))
        End Using
        Assert.Equal("broken", info)
    End Sub

End Class
