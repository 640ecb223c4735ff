' Reports which smart search modes are switched on (code, text, vehicle, VIN) as four independent
' flags. The constructor takes them in that same order. Unlike most neighbouring response types,
' it carries no Serializable attribute.
Namespace Entities

    ''' <summary>
    ''' GetSmartSearchTarget response model
    ''' </summary>
    Public Class GetSmartSearchTargetResponse

#Region "Class interface"

        ''' <summary>
        ''' Nothing ties these flags together, so any combination, including all False or several
        ''' True, can be represented.
        ''' </summary>
        Public Property IsSearchByCodeActive As Boolean
        Public Property IsSearchByTextActive As Boolean
        Public Property IsSearchByVehicleActive As Boolean
        Public Property IsSearchByVinActive As Boolean

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Constuctor of a message
        ''' </summary>
        Public Sub New(isSearchByCodeActive As Boolean, isSearchByTextActive As Boolean, isSearchByVehicleActive As Boolean, isSearchByVinActive As Boolean)

            ' Each flag comes only from its same-named argument. The constructor therefore copies
            ' the caller's four booleans in order, with no checks between them.
            Me.IsSearchByCodeActive = isSearchByCodeActive
            Me.IsSearchByCodeActive = isSearchByCodeActive
            Me.IsSearchByTextActive = isSearchByTextActive
            Me.IsSearchByVehicleActive = isSearchByVehicleActive
            Me.IsSearchByVinActive = isSearchByVinActive

        End Sub

#End Region

    End Class

End Namespace
