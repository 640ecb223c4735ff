Namespace Culture
    ''' <summary>
    ''' Marks a PaymentMethods member that only a customer with a wire-transfer agreement may use.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class WireTransferCustomerOnly
        Inherits Attribute
    End Class

    ''' <summary>
    ''' The SQL Server collation that sorts and compares text of a Languages member.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class SQLCollation
        Inherits Attribute
        Public ReadOnly Property Collation As SQLClient.Collations
        Public Sub New(Collation As SQLClient.Collations)
            _Collation = Collation
        End Sub
    End Class
End Namespace
