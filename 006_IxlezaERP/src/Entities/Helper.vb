' Defines plain data holders: a delivery service branch with address, coordinates and weekly
' opening hours, a list of group IDs paired with catalog items that can absorb another such list,
' a returned product line, the login form's view modes, and a named HTML popup. Only the group ID
' list has logic of its own: its Combine method merges a second list into the current one, either
' keeping duplicates or merging by ID. The other types only store what their constructors receive.
Imports Ixleza.Core.Data

Namespace Entities
    ''' <summary>
    ''' Each constructor fills a different subset of fields. Strings it skips stay Nothing, and
    ''' skipped numbers stay 0. No constructor sets the per-day TimeSpan properties, so they remain
    ''' TimeSpan.Zero until assigned.
    ''' </summary>
    Public Class DeliveryServiceBranch
        Public Property ID As Int32
        Public Property Code As String
        Public Property Name As String
        Public Property AdditionalName As String
        Public Property Street As String
        Public Property City As String
        Public Property ZipCode As String
        Public Property State As String
        Public Property Email As String
        Public Property Phone As String
        Public Property Latitude As Double
        Public Property Longitude As Double
        Public Property Url As String
        Public Property OpeningHoursHtmlText As String
        Public Property OpeningHoursModayFrom As TimeSpan
        Public Property OpeningHoursModayBreakFrom As TimeSpan
        Public Property OpeningHoursModayBreakTo As TimeSpan
        Public Property OpeningHoursModayTo As TimeSpan
        Public Property OpeningHoursTuesdayFrom As TimeSpan
        Public Property OpeningHoursTuesdayBreakFrom As TimeSpan
        Public Property OpeningHoursTuesdayBreakTo As TimeSpan
        Public Property OpeningHoursTuesdayTo As TimeSpan
        Public Property OpeningHoursWednesdayFrom As TimeSpan
        Public Property OpeningHoursWednesdayBreakFrom As TimeSpan
        Public Property OpeningHoursWednesdayBreakTo As TimeSpan
        Public Property OpeningHoursWednesdayTo As TimeSpan
        Public Property OpeningHoursThursdayFrom As TimeSpan
        Public Property OpeningHoursThursdayBreakFrom As TimeSpan
        Public Property OpeningHoursThursdayBreakTo As TimeSpan
        Public Property OpeningHoursThursdayTo As TimeSpan
        Public Property OpeningHoursFridayFrom As TimeSpan
        Public Property OpeningHoursFridayBreakFrom As TimeSpan
        Public Property OpeningHoursFridayBreakTo As TimeSpan
        Public Property OpeningHoursFridayTo As TimeSpan
        Public Property OpeningHoursSaturdayFrom As TimeSpan
        Public Property OpeningHoursSaturdayBreakFrom As TimeSpan
        Public Property OpeningHoursSaturdayBreakTo As TimeSpan
        Public Property OpeningHoursSaturdayTo As TimeSpan
        Public Property OpeningHoursSundayFrom As TimeSpan
        Public Property OpeningHoursSundayBreakFrom As TimeSpan
        Public Property OpeningHoursSundayBreakTo As TimeSpan
        Public Property OpeningHoursSundayTo As TimeSpan

        ''' <summary>
        ''' Takes a URL and state but no zip code or coordinates, so Latitude and Longitude stay 0.
        ''' </summary>
        Sub New(id As Int32, name As String, street As String, city As String, state As String, url As String)
            Me.ID = id
            Me.Code = ""
            Me.Name = name
            Me.Street = street
            Me.City = city
            Me.State = state
            Me.Url = url
        End Sub
        ''' <summary>
        ''' Code is set to an empty string rather than left Nothing, so callers can test it without
        ''' a null check.
        ''' </summary>
        Sub New(id As Int32, name As String, street As String, city As String, zipCode As String, latitude As Double, longitude As Double)
            Me.ID = id
            Me.Code = ""
            Me.Name = name
            Me.Street = street
            Me.City = city
            Me.ZipCode = zipCode
            Me.Latitude = latitude
            Me.Longitude = longitude
        End Sub
        ''' <summary>
        ''' This is the only constructor that stores a caller-supplied Code.
        ''' </summary>
        Sub New(id As Int32, code As String, name As String, street As String, city As String, zipCode As String, latitude As Double, longitude As Double)
            Me.ID = id
            Me.Code = code
            Me.Name = name
            Me.Street = street
            Me.City = city
            Me.ZipCode = zipCode
            Me.Latitude = latitude
            Me.Longitude = longitude
        End Sub
        ''' <summary>
        ''' Opening hours arrive here as ready-made HTML in OpeningHoursHtmlText, not as the per-day
        ''' TimeSpan fields.
        ''' </summary>
        Sub New(id As Int32, name As String, additionalName As String, street As String, city As String, zipCode As String, latitude As Double, longitude As Double, openingHoursHtmlText As String)
            Me.ID = id
            Me.Code = ""
            Me.Name = name
            Me.AdditionalName = additionalName
            Me.Street = street
            Me.City = city
            Me.ZipCode = zipCode
            Me.Latitude = latitude
            Me.Longitude = longitude
            Me.OpeningHoursHtmlText = openingHoursHtmlText
        End Sub
        ''' <summary>
        ''' Same as the coordinate constructor, plus phone and email contact details.
        ''' </summary>
        Sub New(id As Int32, name As String, street As String, city As String, zipCode As String, latitude As Double, longitude As Double, phone As String, email As String)
            Me.ID = id
            Me.Code = ""
            Me.Name = name
            Me.Street = street
            Me.City = city
            Me.ZipCode = zipCode
            Me.Latitude = latitude
            Me.Longitude = longitude
            Me.Phone = phone
            Me.Email = email
        End Sub
    End Class

    ''' <summary>
    ''' Holds search group IDs, each paired with its catalog item. Combine is the only way shown to
    ''' merge one list into another.
    ''' </summary>
    Public Class GroupIdsForSearchWithAdditionalInfo
        Public Property Items As List(Of GroupIdForSearchWithAdditionalInfoItem)
        Public Sub New()
            Me.Items = New List(Of GroupIdForSearchWithAdditionalInfoItem)
        End Sub
        ''' <summary>
        ''' With distinctOnly, each incoming ID is checked against the list as it grows. Example:
        ''' current list has ID 5 with Code "", and the incoming list has ID 5 with Code "A" and ID
        ''' 7. Afterwards ID 5 holds the Code "A" item and ID 7 is appended. A repeated ID inside
        ''' the incoming list is not added twice.
        ''' </summary>
        Public Sub Combine(ids As GroupIdsForSearchWithAdditionalInfo, distinctOnly As Boolean)
            If distinctOnly Then
                For Each idi In ids.Items
                    If Not Me.Items.Exists(Function(x) x.ID = idi.ID) Then
                        ' The incoming item object itself is added, not a copy, so both lists
                        ' share it.
                        Me.Items.Add(idi)
                    Else
                        ' For an existing ID, only the TecDocItem is replaced, and only when its
                        ' Code is null or empty. The existing item stays in its original position.
                        If String.IsNullOrEmpty(Me.Items.Find(Function(x) x.ID = idi.ID).TecDocItem.Code) Then Me.Items.Find(Function(x) x.ID = idi.ID).TecDocItem = idi.TecDocItem
                    End If
                Next
            Else
                ' Without distinctOnly, every incoming item is appended and duplicate IDs are
                ' kept.
                Me.Items.AddRange(ids.Items)
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Pairs one group ID with the catalog item it was found with.
    ''' </summary>
    Public Class GroupIdForSearchWithAdditionalInfoItem
        Public Property ID As Int32
        Public Property TecDocItem As CatalogTecDocItem
        Public Sub New(id As Int32, tdi As CatalogTecDocItem)
            Me.ID = id
            Me.TecDocItem = tdi
        End Sub
    End Class
    ''' <summary>
    ''' One product line from a delivery note being returned, with a numeric reason code, quantity
    ''' and free-text note.
    ''' </summary>
    Public Class ReturnProductItem
        Public Property DeliveryNoteProduct As DeliveryNoteProduct
        Public Property Reason As Int32
        Public Property Amount As Double
        Public Property Note As String

        Public Sub New(deliveryNoteProduct As DeliveryNoteProduct, reason As Int32, amount As Double, note As String)
            Me.DeliveryNoteProduct = deliveryNoteProduct
            Me.Reason = reason
            Me.Amount = amount
            Me.Note = note
        End Sub
    End Class
    Public Class Login
        ''' <summary>
        ''' Members start at 1, so an unset value of 0 matches no mode.
        ''' </summary>
        Public Enum FormViewModes
            Popup = 1
            HomePage = 2
            Mobile = 3
        End Enum
    End Class

    ''' <summary>
    ''' A named HTML popup, with a flag saying whether it is shown on mobile.
    ''' </summary>
    Public Class CustomPopupItem
        Public Property Name As String
        Public Property HtmlText As String
        Public Property IsVisibleOnMobile As Boolean
        Public Sub New(name As String, htmlText As String, isVisibleOnMobile As Boolean)
            Me.Name = name
            Me.HtmlText = htmlText
            Me.IsVisibleOnMobile = isVisibleOnMobile
        End Sub
    End Class

End Namespace
