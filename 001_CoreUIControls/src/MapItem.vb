' Holds map entries as plain data. A MapItem names and identifies an entry, keeps its position in
' a Geometry, and carries polyline and icon data as strings. Both classes are serializable,
' COM-visible and demand full trust, and each pairs an empty constructor with one that sets every
' property.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
<Serializable()> _
<ComVisible(True)> _
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class MapItem
    Public Property Name As String
    Public Property Id As Integer
    Public Property Geometry As Geometry
    Public Property Polylines As String
    Public Property Icon As String


    Public Sub New()

    End Sub

    Public Sub New(ByVal Name As String, ByVal ID As Integer, ByVal Geometry As Geometry, ByVal Polylines As String, ByVal Icon As String)
        Me.Name = Name
        Me.Id = ID
        Me.Geometry = Geometry
        Me.Polylines = Polylines
        Me.Icon = Icon
    End Sub
End Class

<Serializable()> _
<ComVisible(True)> _
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class Geometry
    ''' <summary>
    ''' Nullable, so an unknown position is Nothing rather than 0, which is a real coordinate.
    ''' </summary>
    Public Property Latitude As Double?
    Public Property Longitude As Double?


    Public Sub New()

    End Sub

    Public Sub New(ByVal Latitude As Double?, ByVal Longitude As Double?)
        Me.Latitude = Latitude
        Me.Longitude = Longitude
    End Sub

End Class
