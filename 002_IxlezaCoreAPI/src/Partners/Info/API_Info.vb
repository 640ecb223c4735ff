' Defines the partners/info reply: a Response holds one Headquarter and a list of subsidiary
' Address records, and each Address carries its own list of WarehouseInfo. Headquarter extends
' Address with company and tax identifiers. Every constructor fills strings with empty text and
' lists with new instances, so a freshly built object has no Nothing field until a caller assigns
' one. The Request adds nothing to the shared base request.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.Core.API.Partners.Info


Namespace Partners.Info
    Public Class Response
        Inherits Core.API.Response

        Public Sub New()
            Headquarter = New Headquarter
            ' Subsidiaries starts empty, not Nothing, so callers can Add to it without a check.
            Subsidiaries = New List(Of Address)
        End Sub

        Public Property Headquarter As Headquarter
        Public Property Subsidiaries As List(Of Address)

    End Class

    Public Class Request
        Inherits Core.API.Request

    End Class

    Public Class Headquarter
        Inherits Address

        Public Sub New()
            CompanyName = ""
            TaxID = ""
            VatID = ""
            VatID2 = ""
        End Sub

        Public Property CompanyName As String
        Public Property TaxID As String
        Public Property VatID As String
        Public Property VatID2 As String
    End Class

    Public Class Address
        Inherits APIObject

        ''' <summary>
        ''' Strings start empty and Country starts as _notset, so no field is Nothing after
        ''' construction.
        ''' </summary>
        Public Sub New()
            AddressName = ""
            Street = ""
            Street2 = ""
            City = ""
            District = ""
            Region = ""
            PostalCode = ""
            Country = Countries._notset
            Phone = ""
            Mobil = ""
            Email = ""
            Web = ""
            Note = ""
            Coordinates = ""
            IsValid = False
            ' Sets the auto-property's backing field directly because AccessibleWarehouses is
            ' ReadOnly; callers fill the list in place rather than replacing it.
            _AccessibleWarehouses = New List(Of WarehouseInfo)
        End Sub

        Public Property ID As Integer
        Public Property AddressName As String
        Public Property Street As String
        Public Property Street2 As String
        Public Property City As String
        Public Property District As String
        Public Property Region As String
        Public Property PostalCode As String
        Public Property Country As Countries
        Public Property Phone As String
        Public Property Mobil As String
        Public Property Email As String
        Public Property Web As String
        Public Property Note As String
        Public Property Coordinates As String
        Public Property IsValid As Boolean

        Public ReadOnly Property AccessibleWarehouses As List(Of WarehouseInfo)

    End Class


    Public Class WarehouseInfo
        Inherits APIObject

        Public Sub New()
            ' ID starts at -1 rather than 0, so a warehouse with no assigned ID differs from the
            ' Integer default.
            ID = -1
            Name = ""
        End Sub

        Public Property ID As Integer
        Public Property Name As String

    End Class

End Namespace
