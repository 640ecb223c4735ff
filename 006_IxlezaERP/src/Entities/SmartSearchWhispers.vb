' Collects one smart search's suggestions by kind: products matched by code or full text,
' vehicles, and Laximo and Levam VIN vehicle items, plus a count. Targets lists which kind of
' search is made.
Namespace Entities
Public Class SmartSearchWhispers

    ' SEARCH
    Public Property ProductsByCode As New List(Of SearchWhisperItem)
    Public Property ProductsByFulltext As New List(Of SearchWhisperItem)
    Public Property Vehicles As New List(Of VehicleItem)
    Public Property VehiclesByLaximoVIN As New List(Of Laximo.VehicleItem)
    Public Property VehiclesByLevamVIN As New List(Of Levam.VehicleItem)

    ' SUMMARY
    Public Property TotalItemsCount As Integer = 0

    ' SEARCH TARGETS
    Enum Targets
        ''' <summary>
        ''' No member is 0, so an unset Targets value equals none of these names.
        ''' </summary>
        _NA = -1
        [Code] = 1
        Text = 2
        Vehicle = 3
        VIN = 4
    End Enum

End Class
End Namespace
