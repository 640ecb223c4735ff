' Collects Mapping objects keyed by report ID, stored in a SortedList under the string "K_"
' followed by the ID, together with the date given at construction. Every lookup builds the same
' key, so entries are ordered as strings, not numbers: "K_10" sorts before "K_9".
Imports System.Collections.Generic
Imports System.Linq

Namespace Printing.VirtualPrint
Public Class Mappings
    Private iCol As New SortedList(Of String, Mapping)
    Private iMappingsDate As DateTime

    Public ReadOnly Property MappingsDate As DateTime
        Get
            Return iMappingsDate
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list, so changes made through it bypass Add's duplicate check and key
    ''' format.
    ''' </summary>
    Public ReadOnly Property Items As SortedList(Of String, Mapping)
        Get
            Return iCol
        End Get
    End Property

    ''' <summary>
    ''' A second mapping for an ID already present is ignored, so the first one added wins.
    ''' </summary>
    Public Sub Add(ByVal PrinterMapping As Mapping)
        If Not iCol.ContainsKey("K_" & PrinterMapping.IDReport) Then iCol.Add("K_" & PrinterMapping.IDReport, PrinterMapping)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return iCol.Count
        End Get
    End Property

    Default Public ReadOnly Property ItembyIDReport(ByVal IDReport As Integer) As Mapping
        Get
            ' Throws KeyNotFoundException for an ID that is absent; call Contains first when the
            ' ID may be missing.
            Return iCol("K_" & IDReport)
        End Get
    End Property

    Public Function Contains(ByVal IDReport As Integer) As Boolean
        Return iCol.ContainsKey("K_" & IDReport)
    End Function

    Public Sub Delete(ByVal IDReport As Integer)
        ' Removing an absent ID does nothing and raises no error.
        iCol.Remove("K_" & IDReport)
    End Sub

    Public Sub New(_MappingDate As DateTime)
        iCol = New SortedList(Of String, Mapping)
        iCol = New SortedList(Of String, Mapping)
        iMappingsDate = _MappingDate
    End Sub
End Class
End Namespace
