' Loads partner records for a given list of IDs, and finds partner IDs that match search filters.
' PartnerList first creates an empty Partner for each requested ID. It then uploads the IDs as a
' bulk table, joins that table to SYSTEM_Kontakty and fills each pre-created partner from its row.
' Its ListParams flags decide whether customer fields, supplier fields and contacts are loaded
' too; contacts are queued and run through RunActions after the main read. PartnerSearch builds a
' filtered query and collects the matching IDs as PartnerSearchItem entries, and RecordLevelAccess
' holds a partner and user ID pair.
Option Explicit On
Option Strict On

Imports System.Collections.Concurrent
Imports System.Data.SqlDbType
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.DateTime
Imports Ixleza.ElvaLia.Extensions
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient

Namespace Partners
	''' <summary>
	''' Binds the generic partner list to the concrete Partner type and to ListParams as its options
	''' type.
	''' </summary>
	Public Class PartnerList
		Inherits PartnerList(Of Partner, PartnerList.ListParams)

		''' <summary>
		''' With no options given, ListParams defaults apply, so customer data, supplier data and
		''' contacts are all loaded.
		''' </summary>
		Public Sub New(ByVal IDs As List(Of Integer))
			MyBase.New()

			Me.IDs = IDs
			Options = New ListParams
		End Sub

		Public Sub New(ByVal IDs As List(Of Integer), p As ListParams)
			MyBase.New()

			Me.IDs = IDs
			Options = p
		End Sub

		Protected Overrides Sub ProcessInternal()
			Try
				' Every ID gets an entry before any query runs, so the read loop can index Me(ID)
				' directly; an ID with no matching row stays a bare Partner holding only its ID.
				For Each partnerID As Integer In IDs
					Me.TryAdd(partnerID, New Partner(partnerID))
				Next

				Using sqlCmd As New SQLCommand
					' load customers/consignee data
					With sqlCmd.Bulk.Add("IDs", "ID")
						.Columns.Add("ID", GetType(Integer))

						For Each partnerID As Integer In IDs
							Dim r As DataRow = .Rows.Add
							r("ID") = partnerID
						Next

						.Commit()
					End With

					Dim qPartnerData As New Database.Query
					With qPartnerData
						.Append("SELECT    Partners.* ")
						.Append("FROM      " & sqlCmd.Bulk.Item("IDs").TableAlias)
						.Append("          JOIN ")
						.Append("          SYSTEM_Kontakty Partners With (nolock) ON Partners.ID = " & sqlCmd.Bulk.Item("IDs").TableAlias & ".ID ")
					End With

					sqlCmd.CommandText = qPartnerData.Text

					Do While sqlCmd.Read
						' Every row comes from the join on the uploaded IDs, so its ID always
						' matches an entry created above.
						With Me(sqlCmd.ReadInt32("ID"))
							.CompanyName = sqlCmd.ReadString("NazevFirmy")
							' A missing short name becomes an empty string rather than being left
							' unset.
							.CompanyNameShort = sqlCmd.ReadString("ZaraditJako", "")
							.SupplierShort = sqlCmd.ReadString("JeDodavatel_Zkratka")

							With .Address
								.Street = sqlCmd.ReadString("Ulice")
								.Street2 = ""
								.City = sqlCmd.ReadString("Mesto")
								.District = sqlCmd.ReadString("Okres")
								.Region = sqlCmd.ReadString("Kraj")
								.PostalCode = sqlCmd.ReadString("PSC")
								.Country = sqlCmd.ReadEnum(Of Countries)("Stat")
								.Note = sqlCmd.ReadString("Poznamka_1")
								' Both coordinates are kept in one text field joined by a pipe,
								' e.g. GPSLat "50.1" and GPSLon "14.4" give "50.1|14.4".
								.Coordinates = sqlCmd.ReadString("GPSLat") & "|" & sqlCmd.ReadString("GPSLon")
								.IsValid = False
							End With

							.CompanyTaxID = sqlCmd.ReadString("ICO")
							.CompanyVatID = sqlCmd.ReadString("DIC")
							.CompanyVatID2 = sqlCmd.ReadString("DIC_2")
							.VATPayer = sqlCmd.ReadBoolean("PlatceDPH", False)
							' Builds one line from translated labels and the three trimmed
							' register parts, joined by spaces and ", ".
							.CourtRegistration = Culture.Translation.Translator.TranslateObject("Firma zapsána u") & " " & sqlCmd.Reader("SpisovaZnacka").ToString.Trim & ", " & Culture.Translation.Translator.TranslateObject("oddíl") & " " & sqlCmd.Reader("SpisovaZnacka_2").ToString.Trim & ", " & Culture.Translation.Translator.TranslateObject("vložka") & " " & sqlCmd.Reader("SpisovaZnacka_3").ToString.Trim
							' -1 stands for "no branch" or "no warehouse" when the column has no
							' value.
							.IDBranch = sqlCmd.ReadInt32("Eshop_IDStredisko", -1)
							.IDWarehouse = sqlCmd.ReadInt32("Eshop_IDSklad", -1)
							.IsCustomer = sqlCmd.ReadBoolean("JeOdberatel", False)
							.IsSupplier = sqlCmd.ReadBoolean("JeDodavatel", False)
							.IsCompetitor = sqlCmd.ReadBoolean("JeKonkurence", False)

							' The customer and supplier sections are read only when their flag is
							' set; otherwise those objects keep whatever values the Partner gave
							' them.
							If Options.LoadCustomerData Then
								With .CustomerData
									.EcommerceLogin = sqlCmd.ReadString("EshopZak_Login")
									.EcommercePwd = sqlCmd.ReadString("EshopZak_Heslo")
									.EcommerceStockView = sqlCmd.ReadEnum("Eshop_StockViewType", Partners.Customer.EcommerceStockViewOptions._Default)
									.EcommercePriceView = sqlCmd.ReadEnum("Eshop_PriceViewType", Partners.Customer.EcommercePriceViewOptions.ViewCustomerPrice)
									.InvoicingPeriod = sqlCmd.ReadEnum(Of InvoicingPeriod)("ID_TypFakturace_TypObdobi")
								End With
							End If

							If Options.LoadSupplierData Then
								With .SupplierData
									.GlobalPricing = sqlCmd.ReadBoolean("Price_GlobalPricing", False)
									.StoreBackOrder = sqlCmd.ReadBoolean("Orders_StoreBO", False)
								End With
							End If

							.IDUserCreated = sqlCmd.ReadInt32("ID_Zavedl", -1)
							.IDUserOwner = sqlCmd.ReadInt32("ID_Vlastnik", -1)
							.CreatedDate = sqlCmd.ReadDateTime("Datum_Zavedeni", Nothing)
							.IDCurrency = sqlCmd.ReadEnum(Of Currencies)("ID_Mena")
							.Note = sqlCmd.ReadString("Poznamka_1", "")
						End With
					Loop
				End Using

				' Contacts are queued only after the main read loop, so every partner is already
				' filled when LoadContacts attaches its contacts.
				If Options.LoadContacts Then AddAction(Sub() LoadContacts(), NameOf(LoadContacts))

				RunActions()
			Catch ex As Exception
				Throw ex
			End Try
		End Sub

		Private Sub LoadSubsidiaries()

		End Sub

		''' <summary>
		''' Uploads the IDs again, collects the IDs of contacts whose KontaktID is one of the
		''' partners, and loads them through ContactList. Each loaded contact is then attached to
		''' the partner given by its IDPartner. Contacts whose IDPartner is not in this list are
		''' skipped.
		''' </summary>
		Private Sub LoadContacts()
			Using sqlCmd As New SQLCommand
				With sqlCmd.Bulk.Add("IDs", "ID")
					.Columns.Add("ID", GetType(Integer))

					For Each partnerID As Integer In IDs
						Dim r As DataRow = .Rows.Add
						r("ID") = partnerID
					Next

					.Commit()
				End With

				Dim qContacts As New Database.Query
				With qContacts
					.Append("SELECT    Contacts.ID ")
					.Append("FROM      " & sqlCmd.Bulk.Item("IDs").TableAlias)
					.Append("          JOIN ")
					.Append("          SYSTEM_Kontakty_SeznamKontaktu Contacts With (nolock) ON Contacts.KontaktID = " & sqlCmd.Bulk.Item("IDs").TableAlias & ".ID ")
				End With

				sqlCmd.CommandText = qContacts.Text

				Dim contactIDs As List(Of Integer) = sqlCmd.ExecuteList("ID")

				Using lContacts As New ContactList(contactIDs)
					lContacts.Process()

					For Each kontakt As Partners.Contact In lContacts.Values
						If Me.ContainsKey(kontakt.IDPartner) Then Me(kontakt.IDPartner).Contacts.Add(kontakt)
					Next
				End Using
			End Using
		End Sub

		''' <summary>
		''' All three load flags start as True, so callers switch off only the parts they don't
		''' need.
		''' </summary>
		Public Class ListParams
			Public Sub New()
				LoadCustomerData = True
				LoadSupplierData = True
				LoadContacts = True
			End Sub

			Public Property LoadCustomerData As Boolean
			Public Property LoadSupplierData As Boolean
			Public Property LoadContacts As Boolean
		End Class
	End Class

	''' <summary>
	''' Holds the requested IDs and the options object, typed by TParams, for the concrete list
	''' classes.
	''' </summary>
	Public MustInherit Class PartnerList(Of TPartner As Partner, TParams)
		Inherits ParallelList(Of Integer, Partner)

		Protected Sub New()
		End Sub

		<ComponentModel.Browsable(False)>
		Public Property IDs As List(Of Integer) = Nothing

		Public Property Options As TParams = Nothing
	End Class

	Public Class PartnerSearch
		Inherits ParallelList(Of Integer, PartnerSearchItem)

		Public Property Params As SearchParams
		Protected Sub New(p As SearchParams)
			Me.Params = p
		End Sub
		Public Sub New()
			Me.Params = New SearchParams
		End Sub

		''' <summary>
		''' Starts from every SYSTEM_Kontakty row except ID 0 and Je_Provozovna rows, then adds one
		''' AND clause for each active filter.
		''' </summary>
		Protected Overrides Sub ProcessInternal()
			Using Sql As New SQLCommand()
				Dim q As New Database.Query()

				With q
					.Append("SELECT      ID ")
					.Append("FROM        SYSTEM_Kontakty with (nolock) ")

					.Append("WHERE       SYSTEM_Kontakty.ID != 0 ")

					' search parameters
					.Append("And         Je_Provozovna=0 ")

					With Params
						' With customers excluded but suppliers included, a row is kept if it is
						' not a customer or if it is a supplier. With both excluded, both flags
						' must be unset.
						If Not .IncludeCustomers Then q.Append(If(.IncludeSuppliers, "And (ISNULL(JeOdberatel, 0)=0 Or JeDodavatel=1) ", "And ISNULL(JeOdberatel, 0)=0 "))
						If Not .IncludeSuppliers Then q.Append(If(.IncludeCustomers, "And (ISNULL(JeDodavatel, 0)=0 Or JeOdberatel=1) ", "And ISNULL(JeDodavatel, 0)=0 "))
						If Not .IncludeArchived Then q.Append("And Archivace=0")
						' In full-text mode the phrase is split on spaces with duplicates removed,
						' and each word must occur in NazevFirmy, e.g. "alpha beta" gives Word0
						' "%alpha%" AND Word1 "%beta%". Two spaces in a row yield an empty word
						' whose "%%" pattern matches every name.
						If .SearchPhrase.Length > 0 Then
							If .SearchFulltext Then
								Dim dShortWords As New List(Of String)
								For Each s As String In .SearchPhrase.Split(" "c)

									Dim shortWord As String = s.Trim()
									If Not dShortWords.Contains(shortWord) Then dShortWords.Add(shortWord)
								Next
								Dim ssKdWhereAdd As String = ""
								Dim wordIndex As Integer = 0
								For Each word As String In dShortWords
									ssKdWhereAdd += If(ssKdWhereAdd.Length > 0, " And ", "") & "NazevFirmy Like " & Sql.AddParameter("Word" & wordIndex, SqlDbType.NVarChar, "%" & word & "%") & " "
									wordIndex += 1
								Next
								If ssKdWhereAdd.Length > 0 Then q.Append("And (" & ssKdWhereAdd & ")")
							Else
								' Outside full-text mode, the whole phrase must appear in the name
								' as one substring.
								q.Append("And NazevFirmy Like " & Sql.AddParameter("SearchPhrase", SqlDbType.NVarChar, "%" & .SearchPhrase & "%") & " ")
							End If
						End If
					End With
				End With

				Sql.CommandText = q.Text

				Do While Sql.Read
					Dim item As New PartnerSearchItem(Sql.ReadInt32("ID"))
					Me.TryAdd(item.ID, item)
				Loop
			End Using
		End Sub

		Public Class SearchParams
			Public Sub New()
				SearchPhrase = ""
				SearchFulltext = True
				IncludeCustomers = True
				IncludeSuppliers = True
				IncludeArchived = False
			End Sub

			Public Property SearchPhrase As String
			Public Property SearchFulltext As Boolean

			Public Property IncludeCustomers As Boolean
			Public Property IncludeSuppliers As Boolean

			Public Property IncludeArchived As Boolean
		End Class
	End Class

	Public Class PartnerSearchItem
		Public ReadOnly Property ID As Integer

		Public Sub New(ID As Integer)
			Me.ID = ID
		End Sub
	End Class

	''' <summary>
	''' The one-argument constructor takes the user ID from the current session and passes it on to
	''' the two-argument constructor.
	''' </summary>
	Public Class RecordLevelAccess
		Public Property Enabled As Boolean = False
		Public ReadOnly Property IDUser As Integer = -1
		Public ReadOnly Property IDPartner As Integer = -1

		Public Sub New(IDPartner As Integer)
			Me.New(IDPartner, Session.Info.User.ID)
		End Sub
		Public Sub New(IDPartner As Integer, IDUser As Integer)
			Me.IDPartner = IDPartner
			Me.IDUser = IDUser

			LoadAccessData()
		End Sub

		Private Sub LoadAccessData()
			Try


				Using sqlcmd As New SQLCommand("SELECT * FROM ")

				End Using

			Catch ex As Exception
				ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub
	End Class
End Namespace
