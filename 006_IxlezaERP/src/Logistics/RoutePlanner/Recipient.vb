' Holds one delivery recipient for route planning: partner link, address, phones and map
' coordinates, plus the items it needs, grouped by document type and then by an integer key.
' Priority is stored as an enum, set through integer codes and read back as translated text.
Imports Ixleza.ElvaLia.Partners
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ERP.Culture.Translation
Namespace Logistics.RoutePlanner

    Public Class Recipient
        Public Property ID As Integer = -1
        Public Property PartnerID As Integer = -1
        Public Property Name As String = ""
        Public Property Street As String = ""
        Public Property City As String = ""
        Public Property Country As String = ""
        Public Property Phone As String = ""
        Public Property Phone2 As String = ""
        Public Property Coordinates As New Map.Coordinates

        ''' <summary>
        ''' Both levels are sorted lists, so document types and the items within each come out in
        ''' key order; calling Add with a key already present throws.
        ''' </summary>
        Public Property RequiredItemList As New SortedList(Of DocType, SortedList(Of Integer, RequiredItem))
        Private Property iPriority As Priorita = Priorita._None

        Public Property Priority As Integer
            Get
                Return iPriority
            End Get
            Set(value As Integer)
                ' Only codes 1 to 3 map to a priority, so 0, negatives or 4 all become _None.
                Select Case value
                    Case 1
                        iPriority = Priorita.High
                    Case 2
                        iPriority = Priorita.Medium
                    Case 3
                        iPriority = Priorita.Low
                    Case Else
                        iPriority = Priorita._None
                End Select
            End Set
        End Property

        Public ReadOnly Property PriorityText As String
            Get
                Return Translator.EnumItem(iPriority)
            End Get
        End Property
    End Class
End Namespace
