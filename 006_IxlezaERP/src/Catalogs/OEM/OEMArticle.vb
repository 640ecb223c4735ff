' Loads OEM cross-reference articles for a given set of IDs and groups their component parts.
' OEMArticleList uploads the IDs into a bulk table and reads each OEM record with its maker and
' catalog connections. It builds one OEMArticle per OEM ID and merges repeated rows into that
' article's CatalogItems. Once all articles exist, it queues follow-up actions (parts when
' Options.GetSubitems is set, plus documents) and runs them. The parts step finds articles by ID,
' so it must come after the main load. Each article's OEMArticlePartList holds its parts and can
' regroup them into OEMArticlePartCategory buckets by their composed Category text.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.General

Namespace Catalogs.OEM

	<TypeConverter(GetType(ExpandableObjectConverter))>
	Public Class OEMArticle
	Implements IArticle

		''' <summary>
		''' Set only by the first constructor; articles built with the second constructor have no
		''' owning list.
		''' </summary>
		Public ReadOnly Property Owner As OEMArticleList = Nothing
		Public ReadOnly Property ID As Integer = -1
		Public ReadOnly Property Code As String = ""
		Public ReadOnly Property Name As String = "" Implements IArticle.Name
		Public Property NameUnified As String = "" Implements IArticle.NameUnified
		Public ReadOnly Property BrandName As String = "" Implements IArticle.BrandName
		Public ReadOnly Property IsAvailable As Boolean = False Implements IArticle.IsAvailable

		Public ReadOnly Property Attributes As New ArticleAttributeList Implements IArticle.Attributes
		Public ReadOnly Property Source As OEMArticleSource = OEMArticleSource._none
		Public ReadOnly Property Documents As New List(Of ArticleDocument)

		''' <summary>
		''' Filters the flat Documents list by category and returns a new list on each call, so
		''' changing the result does not change Documents.
		''' </summary>
		Public ReadOnly Property Documents(Category As DocumentCategory) As List(Of ArticleDocument)
			Get
				Dim res As New List(Of ArticleDocument)
				For Each doc As ArticleDocument In Documents
					If doc.Category = Category Then res.Add(doc)
				Next
				Return res
			End Get
		End Property

		''' <summary>
		''' Catalog group IDs linked to this OEM article; the loader appends one per connection row,
		''' so the list can hold repeats when rows repeat.
		''' </summary>
		Public Property CatalogItems As New List(Of Integer)
		''' <summary>
		''' Created with this article as its owner, so the part list can reach back to its article.
		''' </summary>
		Public ReadOnly Property Parts As New OEMArticlePartList(Me)

		Public Sub New(Owner As OEMArticleList, ID As Integer, Code As String, Brand As String, Name As String, Source As OEMArticleSource)
			Me.Owner = Owner
			Me.ID = ID
			Me.Code = Code
			Me.BrandName = Brand
			Me.Name = Name
			Me.Source = Source
		End Sub

		Public Sub New(ID As Integer, Code As String, Brand As String, Name As String, Source As OEMArticleSource)
			Me.ID = ID
			Me.Code = Code
			Me.BrandName = Brand
			Me.Name = Name
			Me.Source = Source
		End Sub

		Public Property HiddenByBrand As Boolean = False Implements IArticle.HiddenByBrand
		Public Property HiddenByCriteria As Boolean = False Implements IArticle.HiddenByCriteria
		Public Property HiddenByAvailability As Boolean = False Implements IArticle.HiddenByAvailability

		''' <summary>
		''' Always False for OEM articles, unlike the three settable hiding flags above.
		''' </summary>
		Public ReadOnly Property HiddenByConditions As Boolean Implements IArticle.HiddenByConditions
			Get
				Return False
			End Get
		End Property

	End Class

	Public Class OEMArticleList
	Inherits ParallelList(Of Integer, OEMArticle)
	Implements IArticleList

		Public Class Params

			''' <summary>
			''' When False, the loader skips fetching component parts; documents are queued either
			''' way.
			''' </summary>
			Public Property GetSubitems As Boolean = True

		End Class

		Public ReadOnly Property Options As New Params

		''' <summary>
		''' Copies the current values into a new list on each access, so callers get a snapshot.
		''' </summary>
		Public ReadOnly Property Articles As IEnumerable(Of IArticle) Implements IArticleList.Articles
			Get
				Return Values.ToList
			End Get
		End Property

		Public Property CriteriaFilter As New CriteriaFilter(Me)
		''' <summary>
		''' Must be assigned before processing because both queries upload it. If it is left as
		''' Nothing, the loop throws, and the error is only logged.
		''' </summary>
		Public Property IDs As List(Of Integer) = Nothing

		Protected Overrides Sub ProcessInternal()
			Try

				Using sql As New SQLCommand

					Dim sqlQuery As String = ""
					' The requested IDs are uploaded as a bulk table so the query can join against
					' them instead of embedding the list in SQL text. Commit runs before the query
					' text is built from its TableAlias.
					Dim _bulk As SQLCommand.BulkInsertTable = sql.Bulk.Add("IDs", "ID")
					_bulk.Columns.Add("ID", GetType(Integer))
					For Each _id As Integer In IDs
						Dim row As DataRow = _bulk.Rows.Add
						row("ID") = _id
					Next
					_bulk.Commit()
					_bulk = Nothing

					sqlQuery &= vbCrLf & "SELECT   isnull(CROSS_Oem.[ID], '')            AS IDCross, "
					sqlQuery &= vbCrLf & "         isnull(CROSS_Oem.[OEM_Cislo_EX1], '') AS OemCisloEx1, "
					sqlQuery &= vbCrLf & "         isnull(CROSS_Oem.[OEM_Cislo_EX2], '') AS OemCisloEx2, "
					sqlQuery &= vbCrLf & "         isnull(CROSS_Oem.[Oem_Cislo], '')     AS OemCislo, "
					sqlQuery &= vbCrLf & "         isnull(CROSS_Oem.[Nazev_2], '')       AS NazevOem, "
					sqlQuery &= vbCrLf & "         isnull(CrossVyrobci.[Nazev], '')      AS VyrobceOem, "
					' A missing connection yields -1 for IDSkupina, which the read loop treats as
					' no catalog group.
					sqlQuery &= vbCrLf & "         isnull(Connection.[ID], '')           AS IDConnection, "
					sqlQuery &= vbCrLf & "         isnull(Connection.ID_Produkt, -1)     AS IDSkupina "

					sqlQuery &= vbCrLf & "FROM		" & sql.Bulk.Item("IDs").TableAlias & "  IDs "
					sqlQuery &= vbCrLf & "         JOIN "
					' The inner join drops requested IDs that have no CROSS_Oem row, so they
					' produce no article. The left joins keep an OEM row without a maker or
					' connection, but a record with several connections returns one row per
					' connection.
					sqlQuery &= vbCrLf & "		 CROSS_Oem with (nolock) ON CROSS_Oem.ID=IDs.ID "
					sqlQuery &= vbCrLf & "         LEFT JOIN "
					sqlQuery &= vbCrLf & "         CROSS_Vyrobci CrossVyrobci with (nolock) ON CrossVyrobci.ID = CROSS_Oem.ID_Vyrobce "
					sqlQuery &= vbCrLf & "         LEFT JOIN "
					sqlQuery &= vbCrLf & "         CROSS_Connection Connection with (nolock) ON Connection.ID_Oem = CROSS_Oem.ID "

					sql.CommandText = sqlQuery

					While sql.Read
						Dim IDCross As Integer = sql.ReadInt32("IDCross", -1)

						Dim IDSkupina As Integer = sql.ReadInt32("IDSkupina", -1)
						' The first row for an OEM ID creates the article from that row's names
						' and maker; later rows for the same ID only add their catalog group.
						' Example: rows (5, group 10) and (5, group 12) give one article 5 with
						' CatalogItems 10 and 12.
						If Not ContainsKey(IDCross) Then
							Dim article As New OEMArticle(Me, IDCross, sql.ReadString("OemCislo"), sql.ReadString("VyrobceOem"), sql.ReadString("NazevOem"), OEMArticleSource.ArticlesOEM)
							If IDSkupina <> -1 Then article.CatalogItems.Add(IDSkupina)
							TryAdd(article.ID, article)
						Else
							Dim article = Me(IDCross)
							If IDSkupina <> -1 Then article.CatalogItems.Add(IDSkupina)
						End If
					End While

				End Using

				' Follow-up loaders are queued only after every article is in the list, because
				' they attach data by looking articles up by ID.
				If Options.GetSubitems Then
					AddAction(AddressOf ProcessArticleParts, NameOf(ProcessArticleParts))
				End If

				AddAction(AddressOf ProcessArticleDocuments, NameOf(ProcessArticleDocuments))

				RunActions()

			Catch ex As Exception
				' Any failure, including SQL errors, is logged and swallowed, so the articles
				' loaded up to that point remain in the list.
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)

			End Try
		End Sub

		Private Sub ProcessArticleDocuments()


		End Sub

		Private Sub ProcessArticleParts()
			Try

				Using sql As New SQLCommand
					Dim sqlQuery As String = ""
					' This is a separate command, so it needs its own upload of the same IDs.
					Dim _bulk As SQLCommand.BulkInsertTable = sql.Bulk.Add("IDs", "ID")
					_bulk.Columns.Add("ID", GetType(Integer))
					For Each _id As Integer In IDs
						Dim row As DataRow = _bulk.Rows.Add
						row("ID") = _id
					Next
					_bulk.Commit()
					_bulk = Nothing

					sqlQuery &= vbCrLf & "SELECT	CROSS_Rozklady.[ID], "
					sqlQuery &= vbCrLf & "		CROSS_Rozklady.[ID_Celek], "
					sqlQuery &= vbCrLf & "		CROSS_Rozklady.[ID_Dil], "
					sqlQuery &= vbCrLf & "		CROSS_Rozklady.[ID_Typ_Celek], "
					sqlQuery &= vbCrLf & "		CROSS_Rozklady.[ID_Typ_Dil], "
					sqlQuery &= vbCrLf & "		SKLAD_Produkty.[ID] AS ID_Skupina, "
					sqlQuery &= vbCrLf & "		SKLAD_Produkty.[ID_Nazev], "
					sqlQuery &= vbCrLf & "		Isnull(SKLAD_CIS_Nazvy.Nazev, '')		AS Name, "
					sqlQuery &= vbCrLf & "		SKLAD_Produkty.[Nazev_2]				AS NameExtended, "
					sqlQuery &= vbCrLf & "		Isnull(CROSS_Rozklady.[Privlastek], '') AS NameAttribute, "
					sqlQuery &= vbCrLf & "		SKLAD_Produkty.[Kod_Zbozi], "
					sqlQuery &= vbCrLf & "		SKLAD_Produkty.[TecDoc_BrandName] AS Vyrobce "
					sqlQuery &= vbCrLf & "FROM	" & sql.Bulk.Item("IDs").TableAlias & " " & " IDs "

					sqlQuery &= vbCrLf & "		JOIN "
					' Only decomposition rows whose whole is a requested ID, typed as article and
					' part, are read, so each row links one article to one component product.
					sqlQuery &= vbCrLf & "		CROSS_Rozklady WITH (nolock) ON CROSS_Rozklady.ID_Celek=IDs.ID "
					sqlQuery &= vbCrLf & "		And CROSS_Rozklady.ID_Typ_Celek=" & ProductType.Article & " "
					sqlQuery &= vbCrLf & "		And CROSS_Rozklady.ID_Typ_Dil=" & ProductType.Part & " "

					sqlQuery &= vbCrLf & "		JOIN "
					sqlQuery &= vbCrLf & "		SKLAD_Produkty WITH (nolock)  ON CROSS_Rozklady.ID_Dil = SKLAD_Produkty.[ID] "

					sqlQuery &= vbCrLf & "		LEFT JOIN "
					sqlQuery &= vbCrLf & "		SKLAD_CIS_Nazvy WITH (nolock)  ON SKLAD_Produkty.ID_Nazev = SKLAD_CIS_Nazvy.ID "

					sql.CommandText = sqlQuery

					While sql.Read
						Dim ID_Celek = sql.ReadInt32("ID_Celek", -1)
						' Rows whose whole is not in the list, such as a requested ID with no
						' CROSS_Oem record, are skipped.
						If ContainsKey(ID_Celek) Then
							Dim article = Me(ID_Celek)

							' The part's ID is the component product ID, not the decomposition row
							' ID.
							Dim part As New OEMArticlePart(sql.ReadInt32("ID_Dil"), sql.ReadString("Name"), sql.ReadString("NameExtended"), sql.ReadString("NameAttribute"))
							article.Parts.Add(part)
						End If
					End While
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			End Try
		End Sub
	End Class

	<TypeConverter(GetType(ExpandableObjectConverter))>
	Public Class OEMArticlePart

		ReadOnly Property ID As Integer = -1
		ReadOnly Property Name As String = ""
		ReadOnly Property NameExtended As String = ""
		ReadOnly Property NameAttribute As String = ""

		''' <summary>
		''' Returns Name with NameAttribute appended directly when the attribute is non-empty, and
		''' just Name otherwise. Example: Name "AB" with NameAttribute "C" gives "ABC".
		''' </summary>
		Public ReadOnly Property Category As String
			Get
				Dim _res As String = Name
				If NameAttribute.Length > 0 Then _res &= NameAttribute
				Return _res
			End Get
		End Property

		Public Sub New(ID As Integer, Name As String, NameExtended As String, NameAttribute As String)
			Me.ID = ID
			Me.Name = Name
			Me.NameExtended = NameExtended
			Me.NameAttribute = NameAttribute
		End Sub

	End Class

	<TypeConverter(GetType(ExpandableObjectConverter))>
	Public Class OEMArticlePartCategory

		ReadOnly Property Category As String = ""
		ReadOnly Property Items As New List(Of OEMArticlePart)

		Public Sub New(Category As String)
			Me.Category = Category
		End Sub

		Public Overrides Function ToString() As String
			Return Category
		End Function

	End Class

	<TypeConverter(GetType(ExpandableObjectConverter))>
	Public Class OEMArticlePartList
	Inherits List(Of OEMArticlePart)

		Public ReadOnly Property Owner As OEMArticle = Nothing

		Public Sub New(Owner As OEMArticle)
			Me.Owner = Owner
		End Sub

		''' <summary>
		''' Matches the composed Category without regard to case, using invariant upper-casing on
		''' both sides, and returns a new list.
		''' </summary>
		Public ReadOnly Property Items(Category As String) As List(Of OEMArticlePart)
			Get
				Dim res As New List(Of OEMArticlePart)
				For Each itm In Me
					If itm.Category.ToUpperInvariant.Equals(Category.ToUpperInvariant) Then res.Add(itm)
				Next
				Return res
			End Get
		End Property

		''' <summary>
		''' Groups parts by their exact Category text in a SortedList, so the result comes out
		''' ordered by category. Text that differs only in case forms separate groups, unlike the
		''' Items lookup. Parts keep their list order within each group.
		''' </summary>
		Public ReadOnly Property Categories As List(Of OEMArticlePartCategory)
			Get
				Dim res As New SortedList(Of String, OEMArticlePartCategory)
				For Each itm In Me
					If Not res.ContainsKey(itm.Category) Then
						Dim cat As New OEMArticlePartCategory(itm.Category)
						cat.Items.Add(itm)
						res.Add(itm.Category, cat)
					Else
						res(itm.Category).Items.Add(itm)
					End If
				Next
				Return res.Values.ToList
			End Get
		End Property

	End Class
End Namespace
