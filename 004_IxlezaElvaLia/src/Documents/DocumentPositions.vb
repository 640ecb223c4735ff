Namespace Documents
''' <summary>
''' Enumerators to map issuable information on items
''' </summary>

    <AttributeUsage(AttributeTargets.Field)>
    Public Class ReceivedItem
        Inherits Attribute

    End Class

    ''' <summary>
    ''' Marker attribute for fields; only its presence counts, since it carries no data.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class IssuedItem
        Inherits Attribute

    End Class

End Namespace
