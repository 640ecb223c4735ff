' Contract to show the change log of a record, given its ID and its table.
Namespace Security
    Public Interface IChangeTracker
        Sub ShowLog(ID As Integer, [Type] As Ixleza.ERP.Database.Tables)
    End Interface
End Namespace
