' Holds one row of a generic list: a list type and name fixed at construction, plus a mutable item
' ID and eight free string slots. The long constructor chains to the short one, so ID and Name are
' assigned in one place.
Namespace General
Public Class ListItem

#Region "Properties"

    Public ReadOnly Property ID As ListType = ListType._NA
    Public ReadOnly Property Name As String = ""

    ''' <summary>
    ''' Stays -1 when the two-argument constructor is used.
    ''' </summary>
    Property ItemID As Integer = -1
    Property V1 As String = ""
    Property V2 As String = ""
    Property V3 As String = ""
    Property V4 As String = ""
    Property V5 As String = ""
    Property V6 As String = ""
    Property V7 As String = ""
    Property V8 As String = ""

#End Region

#Region "Constructors"

    Public Sub New(ID As ListType, Name As String)
        Me.ID = ID
        Me.Name = Name
    End Sub

    Public Sub New(ID As ListType, Name As String, ItemID As Integer, V1 As String, V2 As String, V3 As String, V4 As String, V5 As String, V6 As String, V7 As String, V8 As String)
        Me.New(ID, Name)
        Me.ItemID = ItemID
        Me.V1 = V1
        Me.V2 = V2
        Me.V3 = V3
        Me.V4 = V4
        Me.V5 = V5
        Me.V6 = V6
        Me.V7 = V7
        Me.V8 = V8

    End Sub

#End Region

End Class

End Namespace
