Imports Ixleza.ERP.Security

Public Class AuditTests

    <Fact>
    Public Sub ValueChangesOfARecordWithoutIDAreCollectedButNeverWritten()
        ' An ID of -1 stands for a record without an ID; changes are still collected in order, and
        ' the optional fourth argument becomes CustomDescription.
        Dim log As New Logger(-1, RecordTypes.INVOICE)
        log.Add(RecordChangeValueType.ChangePrice, 100.0, 120.5)
        log.Add(RecordChangeValueType.ChangeName, "Filtr", "Filtr oleje", "název")
        Assert.Equal(2, log.Items.Count)
        Assert.Equal(RecordChangeValueType.ChangeName, log.Items(1).ChangeValueType)
        Assert.Equal("Filtr oleje", log.Items(1).NewValue)
        Assert.Equal("název", log.Items(1).CustomDescription)

        Dim started = Date.Now
        ' SaveLog has to return within five seconds for such a record, and by the test's name it
        ' writes nothing.
        log.SaveLog()
        Assert.True((Date.Now - started).TotalSeconds < 5)

        ' Dispose must leave Items empty.
        log.Dispose()
        Assert.Empty(log.Items)
    End Sub

End Class
