Namespace Logistics.Map

    Public Class RecipientOnMap
        Public Property ID As Integer = -1
        Public Property PartnerID As Integer = -1
        Public Property Name As String = ""
        Public Property Street As String = ""
        Public Property City As String = ""
        Public Property Country As String = ""
        Public Property Latitude As String = ""
        Public Property Longitude As String = ""
        Public Property PriorityID As Integer = -1
        Public Property PriorityName As String = ""
        Public Property TransportID As Integer = -1
        ''' <summary>
        ''' Orders delivered to this recipient, keyed and sorted by order ID; AddOrder skips an
        ''' order ID that is already present.
        ''' </summary>
        Public Property OrderList As New SortedList(Of Integer, OrderOnMap)

        ''' <summary>
        ''' Identity of a recipient entry, used as the key in TransportOnMap.RecipientList and in
        ''' SelectedRecipientKeys. Because it includes the address text, coordinates and
        ''' TransportID, the same recipient ID appears as separate entries when its address differs
        ''' between orders or when its orders use different transports.
        ''' </summary>
        Public ReadOnly Property Key As String
            Get
                Return ID & "_" & Name & "_" & Street & "_" & City & "_" & Country & "_" & Latitude & "_" & Longitude & "_" & TransportID
            End Get
        End Property
        ''' <summary>
        ''' Joins the non-empty parts with ", " so no separator is left dangling: Street "", City
        ''' "Springfield", Country "US" gives "Springfield, US".
        ''' </summary>
        Public ReadOnly Property Address As String
            Get
                Dim iAddress As String = ""
                If Street.Length > 0 Then iAddress &= Street
                If City.Length > 0 Then iAddress = iAddress & If(iAddress.Length > 0, ", ", "") & City
                If Country.Length > 0 Then iAddress = iAddress & If(iAddress.Length > 0, ", ", "") & Country
                Return iAddress
            End Get
        End Property
        ''' <summary>
        ''' Returns empty only when both values are empty; with only Latitude "49.2" set it yields
        ''' "49.2 x ".
        ''' </summary>
        Public ReadOnly Property Coordinates As String
            Get
                If Latitude.Length = 0 And Longitude.Length = 0 Then Return ""
                Return Latitude.ToString & " x " & Longitude.ToString
            End Get
        End Property

    End Class

End Namespace
