Imports Microsoft.Data.SqlClient
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Logistics.Map

Namespace Logistics.Map

    ''' <summary>
    ''' Holds the transport → recipient → order tree loaded by Reload, plus three cascading
    ''' selections (transports, then recipients within them, then orders) that the Get methods use
    ''' to filter their lists.
    ''' </summary>
    Public Class TransportManagement

        ''' <summary>
        ''' Keyed by transport ID and Nothing until Reload runs.
        ''' </summary>
        Public Property TransportList As SortedList(Of Integer, TransportOnMap)
        Private Property iSelectedTransportIDs As List(Of Int32)
        ''' <summary>
        ''' Assigning a new transport selection clears the recipient and order selections and
        ''' recolors every transport. Because the recoloring walks TransportList and rethrows its
        ''' errors, Reload must have run before this is assigned.
        ''' </summary>
        Public Property SelectedTransportIDs() As List(Of Int32)
            Get
                Return iSelectedTransportIDs
            End Get
            Set
                iSelectedTransportIDs = Value
                SelectedRecipientKeys = New List(Of String)
                SelectedOrderIDs = New List(Of Int32)
                DoColoringTransports()
            End Set
        End Property
        Private Property iSelectedRecipientKeys As List(Of String)
        ''' <summary>
        ''' Assigning recipients clears the order selection but keeps the transport selection, so
        ''' choices narrow from the top level down.
        ''' </summary>
        Public Property SelectedRecipientKeys() As List(Of String)
            Get
                Return iSelectedRecipientKeys
            End Get
            Set
                iSelectedRecipientKeys = Value
                SelectedOrderIDs = New List(Of Int32)
            End Set
        End Property
        Private Property iSelectedOrderIDs As List(Of Int32)
        Public Property SelectedOrderIDs() As List(Of Int32)
            Get
                Return iSelectedOrderIDs
            End Get
            Set
                iSelectedOrderIDs = Value
            End Set
        End Property

        ''' <summary>
        ''' All three selections start as empty lists so the Contains checks in the Get methods work
        ''' before anything is selected; TransportList stays Nothing here.
        ''' </summary>
        Public Sub New()
            iSelectedTransportIDs = New List(Of Int32)
            iSelectedRecipientKeys = New List(Of String)
            iSelectedOrderIDs = New List(Of Int32)
        End Sub

        ''' <summary>
        ''' Replaces the whole tree but keeps the current selections and colors. Old IDs and keys
        ''' still filter the new data if they match, and newly loaded transports keep the default
        ''' Color until SelectedTransportIDs is assigned again.
        ''' </summary>
        Public Sub Reload(TextCondition As String, DateCondition As String)
            Try
                TransportList = FillTransportsAndCustomers(TextCondition, DateCondition)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' TextCondition and DateCondition are SQL predicate fragments; each non-blank one is
        ''' trimmed, wrapped in parentheses and appended with AND. Any failure is logged and an
        ''' empty list is returned, so callers cannot tell "no orders" from "query failed".
        ''' </summary>
        Public Shared Function FillTransportsAndCustomers(TextCondition As String, DateCondition As String) As SortedList(Of Integer, TransportOnMap)
            Using cmd As New SQLClient.SQLCommand
                Dim dr As SqlDataReader = Nothing
                Try

                    Dim OrdersList As New SortedList(Of Integer, TransportOnMap)

                    ' Inner ID query. Only OBJEDNAVKY is in its FROM clause, so the caller's
                    ' conditions may refer only to OBJEDNAVKY columns; the fixed filters ID_Typ =
                    ' 1 and Meziskladova = 0 always apply.
                    Dim SQLwhere As String = "" & vbNewLine &
                                             "	Select		OBJEDNAVKY.ID " & vbNewLine &
                                             "	FROM		OBJEDNAVKY		With (NOLOCK) " & vbNewLine &
                                             "	WHERE		OBJEDNAVKY.ID_Typ = 1 " & vbNewLine &
                                             "			AND	OBJEDNAVKY.Meziskladova = 0 " & vbNewLine &
                                             If(TextCondition.Trim.Length > 0, " And (" & TextCondition.Trim & ")", "") & vbNewLine &
                                             If(DateCondition.Trim.Length > 0, " And (" & DateCondition.Trim & ")", "")

                    ' One row per order. RecipientID falls back to ID_Kontakt only when
                    ' ID_Prijemce is -1. RecipientName comes from SYSTEM_Kontakty only when
                    ' ID_Prijemce > 0. Coordinates and priority join on ID_Prijemce, so orders
                    ' without a recipient get NULL, which reads as empty text. TotalPrice sums
                    ' Cena_MJ_PoSleve × Mnozstvi over item rows with NULLs as 0, and is 0 when
                    ' there are none. The priority names are translated and have quotes doubled so
                    ' they stay valid SQL literals.
                    Dim SQL As String = "" & vbNewLine &
                                        "	SELECT		OBJEDNAVKY.ID																					OrderID, " & vbNewLine &
                                        "				OBJEDNAVKY.Cislo_Objednavky																		OrderNumber, " & vbNewLine &
                                        "				OBJEDNAVKY.Datum																				OrderDateInserted, " & vbNewLine &
                                        "				isnull(OrderItems.TotalPrice, 0)																OrderTotalPrice, " & vbNewLine &
                                        "				OBJEDNAVKY.ID_Kontakt																			PartnerID, " & vbNewLine &
                                        "				OBJEDNAVKY.Adresa_ODB_Nazev																		PartnerName, " & vbNewLine &
                                        "				CASE WHEN OBJEDNAVKY.ID_Prijemce = -1 THEN OBJEDNAVKY.ID_Kontakt ELSE OBJEDNAVKY.ID_Prijemce END			RecipientID, " & vbNewLine &
                                        "				CASE WHEN OBJEDNAVKY.ID_Prijemce > 0 THEN SYSTEM_Kontakty.NazevFirmy ELSE OBJEDNAVKY.Adresa_PRJ_Nazev END	RecipientName, " & vbNewLine &
                                        "				OBJEDNAVKY.Adresa_PRJ_Ulice																		RecipientStreet, " & vbNewLine &
                                        "				OBJEDNAVKY.Adresa_PRJ_Mesto																		RecipientCity, " & vbNewLine &
                                        "				OBJEDNAVKY.Adresa_PRJ_Stat																		RecipientCountry, " & vbNewLine &
                                        "				SYSTEM_Kontakty.GPSLat																			RecipientLatitude, " & vbNewLine &
                                        "				SYSTEM_Kontakty.GPSLon																			RecipientLongitude, " & vbNewLine &
                                        "				SYSTEM_Kontakty_Settings.PartnerPriority														RecipientPriorityID, " & vbNewLine &
                                        "				CASE SYSTEM_Kontakty_Settings.PartnerPriority WHEN 1 THEN '" & Culture.Translation.Translator.TranslateObject("A").Replace("'", "''") & "' WHEN 2 THEN '" & Culture.Translation.Translator.TranslateObject("B").Replace("'", "''") & "' WHEN 3 THEN '" & Culture.Translation.Translator.TranslateObject("C").Replace("'", "''") & "' ELSE '" & Culture.Translation.Translator.TranslateObject("-").Replace("'", "''") & "' END		RecipientPriorityName, " & vbNewLine &
                                        "				DOPRAVA_CIS_SkupinyDoprav.ID																	TransportID, " & vbNewLine &
                                        "				DOPRAVA_CIS_SkupinyDoprav.NazevDopravy															TransportName " & vbNewLine &
                                        "	FROM		OBJEDNAVKY						with (nolock)			 " & vbNewLine &
                                        "	LEFT JOIN	SYSTEM_Kontakty					with (nolock)	ON	SYSTEM_Kontakty.ID = OBJEDNAVKY.ID_Prijemce " & vbNewLine &
                                        "	LEFT JOIN	SYSTEM_Kontakty_Settings		with (nolock)	ON	SYSTEM_Kontakty_Settings.IDPartner = OBJEDNAVKY.ID_Prijemce AND SYSTEM_Kontakty_Settings.IDStredisko is null " & vbNewLine &
                                        "	LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav		with (nolock)	ON	DOPRAVA_CIS_SkupinyDoprav.ID = OBJEDNAVKY.ID_Doprava " & vbNewLine &
                                        "	LEFT JOIN	(	SELECT		ID_Objednavka				OrderID, " & vbNewLine &
                                        "								Sum(isnull(Cena_MJ_PoSleve, 0) * isnull(Mnozstvi, 0))	TotalPrice " & vbNewLine &
                                        "					FROM		OBJEDNAVKY_Polozky				with (nolock) " & vbNewLine &
                                        "					GROUP BY	ID_Objednavka " & vbNewLine &
                                        "				) OrderItems on OrderItems.OrderID = OBJEDNAVKY.ID " & vbNewLine &
                                        "	WHERE		OBJEDNAVKY.ID IN ( " & SQLwhere & ") " & vbNewLine &
                                        "	"

                    cmd.CommandText = SQL
                    cmd.CommandTimeout = 300
                    dr = cmd.ExecuteReader

                    ' Each row gets fresh order, recipient and transport objects; AddOrder then
                    ' merges them into the existing tree.
                    While dr.Read
                        Dim iOrder As New OrderOnMap
                        ' Passes -1 as the fallback, matching the classes' own "unset" default for
                        ' IDs.
                        iOrder.ID = TypeExtensions.ToInt32(dr("OrderID").ToString, -1)
                        iOrder.Number = dr("OrderNumber").ToString
                        iOrder.DateInserted = TypeExtensions.ToDate(dr("OrderDateInserted").ToString, Date.MinValue)
                        ' Rounded to two places, e.g. 12.3456 becomes 12.35, then stored as
                        ' Decimal.
                        iOrder.TotalPrice = Math.Round(TypeExtensions.ToDouble(dr("OrderTotalPrice").ToString), 2)

                        Dim iRecipient As New RecipientOnMap
                        iRecipient.ID = TypeExtensions.ToInt32(dr("RecipientID").ToString, -1)
                        iRecipient.PartnerID = TypeExtensions.ToInt32(dr("PartnerID").ToString, -1)
                        ' Shows the partner name alone when it equals the recipient name after
                        ' trimming; otherwise both are joined, e.g. "Alpha" and "Alpha Depot" give
                        ' "Alpha - Alpha Depot".
                        iRecipient.Name = If(dr("PartnerName").ToString.Trim = dr("RecipientName").ToString.Trim, dr("PartnerName").ToString.Trim, dr("PartnerName").ToString.Trim & " - " & dr("RecipientName").ToString.Trim)
                        iRecipient.Street = dr("RecipientStreet").ToString.Trim
                        iRecipient.City = dr("RecipientCity").ToString.Trim
                        iRecipient.Country = dr("RecipientCountry").ToString.Trim
                        iRecipient.Latitude = dr("RecipientLatitude").ToString.Trim
                        iRecipient.Longitude = dr("RecipientLongitude").ToString.Trim
                        iRecipient.PriorityID = TypeExtensions.ToInt32(dr("RecipientPriorityID").ToString)
                        iRecipient.PriorityName = dr("RecipientPriorityName").ToString.Trim
                        ' Copying TransportID into the recipient makes it part of Key, so one
                        ' recipient served by two transports becomes two separate entries.
                        iRecipient.TransportID = TypeExtensions.ToInt32(dr("TransportID").ToString, -1)
                        iOrder.Recipient = iRecipient

                        Dim iTransport As New TransportOnMap
                        ' Orders with no matching transport row read NULL here and are all grouped
                        ' under transport ID -1 with an empty name.
                        iTransport.ID = TypeExtensions.ToInt32(dr("TransportID").ToString, -1)
                        iTransport.Name = dr("TransportName").ToString.Trim
                        iOrder.Transport = iTransport

                        AddOrder(OrdersList, iOrder)
                    End While

                    Return OrdersList
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' Rows already read are discarded; the caller gets an empty list.
                    Return New SortedList(Of Integer, TransportOnMap)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' The first object seen for a transport ID or recipient Key becomes the stored one, and
        ''' later rows reuse it. For example, the second order for the same recipient under
        ''' transport 5 finds both entries and only adds itself to OrderList. A duplicate order ID
        ''' under the same recipient is ignored.
        ''' </summary>
        Private Shared Sub AddOrder(ByRef TransportList As SortedList(Of Integer, TransportOnMap), Order As OrderOnMap)
            If Not TransportList.ContainsKey(Order.Transport.ID) Then
                TransportList.Add(Order.Transport.ID, Order.Transport)
            End If
            If Not TransportList(Order.Transport.ID).RecipientList.ContainsKey(Order.Recipient.Key) Then
                TransportList(Order.Transport.ID).RecipientList.Add(Order.Recipient.Key, Order.Recipient)
            End If
            If Not TransportList(Order.Transport.ID).RecipientList(Order.Recipient.Key).OrderList.ContainsKey(Order.ID) Then
                TransportList(Order.Transport.ID).RecipientList(Order.Recipient.Key).OrderList.Add(Order.ID, Order)
            End If
        End Sub

        ''' <summary>
        ''' Returns every loaded transport, not just the selected ones, sorted by name. The ID is
        ''' appended to keep equal names unique; those then sort by ID as text, so "Van_10" comes
        ''' before "Van_9". Any exception, such as TransportList still being Nothing, yields an
        ''' empty list.
        ''' </summary>
        Public Function GetSelectedTransportListOrderedByTransportName() As List(Of TransportOnMap)
            Try
                Dim resultsTemp As New SortedList(Of String, TransportOnMap)
                For Each Transport In TransportList.Values
                    resultsTemp.Add(Transport.Name & "_" & Transport.ID, Transport)
                Next
                Return resultsTemp.Values.ToList
            Catch ex As Exception
                Return New List(Of TransportOnMap)
            End Try
        End Function

        ''' <summary>
        ''' Lists the recipients of the selected transports only, sorted by recipient name. Each
        ''' sort key ends with the transport ID and Key, which keeps entries from different
        ''' transports apart. Any exception yields an empty list.
        ''' </summary>
        Public Function GetSelectedRecipientListOrderedByRecipientName() As List(Of RecipientOnMap)
            Try
                Dim resultsTemp As New SortedList(Of String, RecipientOnMap)
                For Each Transport In TransportList.Values
                    If SelectedTransportIDs.Contains(Transport.ID) Then
                        For Each Recipient In TransportList(Transport.ID).RecipientList.Values
                            resultsTemp.Add(Recipient.Name & "_" & Recipient.Key & "_" & Transport.Name & "_" & Transport.ID, Recipient)
                        Next
                    End If
                Next
                Return resultsTemp.Values.ToList
            Catch ex As Exception
                Return New List(Of RecipientOnMap)
            End Try
        End Function

        ''' <summary>
        ''' Lists the orders only under selected transports and, within them, only under selected
        ''' recipient keys, sorted by order number and then ID. SelectedOrderIDs plays no part in
        ''' this filter.
        ''' </summary>
        Public Function GetSelectedOrderListOrderedByOrderNumber() As List(Of OrderOnMap)
            Try
                Dim resultsTemp As New SortedList(Of String, OrderOnMap)
                For Each Transport In TransportList.Values
                    If SelectedTransportIDs.Contains(Transport.ID) Then
                        For Each Recipient In TransportList(Transport.ID).RecipientList.Values
                            If SelectedRecipientKeys.Contains(Recipient.Key) Then
                                For Each Order In TransportList(Transport.ID).RecipientList(Recipient.Key).OrderList.Values
                                    resultsTemp.Add(Order.Number & "_" & Order.ID & "_" & Recipient.Name & "_" & Recipient.Key & "_" & Transport.Name & "_" & Transport.ID, Order)
                                Next
                            End If
                        Next
                    End If
                Next
                Return resultsTemp.Values.ToList
            Catch ex As Exception
                Return New List(Of OrderOnMap)
            End Try
        End Function

        ''' <summary>
        ''' Selected transports take the palette color at their position in SelectedTransportIDs, so
        ''' the first selected ID always gets entry 0 and reordering the list changes colors. Every
        ''' other transport is set to white. Unlike the Get methods, errors propagate out of the
        ''' SelectedTransportIDs setter.
        ''' </summary>
        Private Sub DoColoringTransports()
            Try
                For Each Transport As TransportOnMap In TransportList.Values
                    If SelectedTransportIDs.Contains(Transport.ID) Then
                        Transport.Color = Colors.ColorPalette.GetColorGoogleMapsMSMarker(SelectedTransportIDs.IndexOf(Transport.ID)).Color
                    Else
                        Transport.Color = Drawing.Color.White
                    End If
                Next
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

    End Class

End Namespace
