' Holds one table name and one column name, both empty by default.
Namespace General.Confirmation

    Public Class TableColumnPair
        Public Property TableName As String = ""
        Public Property ColumnName As String = ""

    End Class

End Namespace
