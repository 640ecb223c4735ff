' Holds only enumerations, for search types, VIN search sources and number-search types, and has
' no instance data.
Namespace Entities
Public Class Search

#Region "Inner types"

    ''' <summary>
    ''' _NA is -1 in both SearchTypes and SearchByNumberTypes, and the named members start at 1.
    ''' </summary>
    Public Enum SearchTypes As Integer
        _NA = -1
        Number = 1
        VIN = 2
        KBA = 3
        Vehicle = 4
        Fulltext = 5
        ActionID = 6
        GroupID = 7
        UniversalPartsCategoryID = 8
        Sale = 9
        Compare = 10
        Allstar = 11
        ServiceID = 12
        TransportServiceID = 13
        NumberAndFulltext = 14
    End Enum

    ''' <summary>
    ''' Unlike the other two enumerations it has no _NA member, so its default value 0 matches no
    ''' source.
    ''' </summary>
    Public Enum VINSearchSources As Integer
        Laximo = 1
        Levam = 2
    End Enum

    Public Enum SearchByNumberTypes As Integer
        _NA = -1
        Any = 1
        TecDoc = 2
        OE = 3
        Commercial = 4
        System = 5
        ACIByBatch = 6
        ACI = 7
        EAN = 8
        AnyWithAllstar = 9
    End Enum

#End Region
End Class
End Namespace
