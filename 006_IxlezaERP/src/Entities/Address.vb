Namespace Entities
''' <summary>
''' Postal address of a customer or partner, as read from SYSTEM_Kontakty (Ulice, Mesto, PSC, Okres,
''' Kraj, stat) and handed to orders, carriers and the e-shop.
''' </summary>
<Serializable()>
Public Class Address

#Region "Properties"
    Public Property Street As String = ""
    Public Property City As String = ""
    Public Property ZIPCode As String = ""
    Public Property District As String = ""
    Public Property Region As String = ""
    Public Property State As String = ""
    Public Property StateID As Integer = -1
    Public Property GPSLatitude As String = ""
    Public Property GPSLongitude As String = ""
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal street As String, ByVal city As String, ByVal zipCode As String, ByVal region As String, ByVal stateID As Integer, ByVal state As String)
        Me.Street = street
        Me.City = city
        Me.ZIPCode = zipCode
        Me.Region = region
        Me.StateID = stateID
        Me.State = state
    End Sub
#End Region

End Class
End Namespace
