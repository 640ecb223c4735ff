' Defines enums for search kinds and kinds of number search; the class holds no data of its own.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="Search")>
    Public Class Search

#Region "Enums"
        ''' <summary>
        ''' Neither enum declares 0, so a field of either type left at its default matches no
        ''' member; in SearchTypes, _NA is -1.
        ''' </summary>
        Public Enum SearchByNumberTypes
            Any = 1
            TecDoc = 2
            OE = 3
            Commercial = 4
            System = 5
            ACIByBatch = 6
            ACI = 7
            EAN = 8
        End Enum

        Public Enum SearchTypes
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
#End Region

    End Class
End Namespace
