' Maps TecDoc articles to catalog items. The constructor stores triples of article ID, code and
' brand ID. ProcessInternal uploads them with normalized codes to a bulk table and matches them to
' products with ID_Level 1, either on the product's own TecDoc code and brand or through the
' cross-number table. It stores one ConnectorItem per catalog item under a "catalogID_articleID"
' key. The read properties then filter those stored items by priority, where -1 means no filter.
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.Culture

Namespace Catalogs.TecDoc
    Public Class Connector
        Inherits ParallelList(Of String, ConnectorItem)

        ''' <summary>
        ''' The constructor replaces this empty list, and ProcessInternal reads it to fill the bulk
        ''' table.
        ''' </summary>
        Dim Request As New List(Of ConnectorPair)

        Public ReadOnly Property CatalogItemIDs As List(Of Integer)
            Get
                Return Me.CatalogItemIDs(-1)
            End Get
        End Property

        ''' <summary>
        ''' With -1 every stored item is returned. Any other value keeps items with Priority &gt;=
        ''' MinPriority; for example, priorities 0, 3 and 5 with MinPriority 3 give the items with 3
        ''' and 5.
        ''' </summary>
        Default Public ReadOnly Property Items(MinPriority As Integer) As List(Of ConnectorItem)
            Get
                If MinPriority = -1 Then
                    Return Me.Values.ToList
                Else
                    Dim OutList As New List(Of ConnectorItem)
                    For Each Item As ConnectorItem In Me.Values
                        If Item.Priority >= MinPriority Then
                            OutList.Add(Item)
                        End If
                    Next
                    Return OutList
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns distinct catalog item IDs in enumeration order, using the same -1 rule as Items.
        ''' Each Contains call scans the list, so the cost grows quadratically with the item count.
        ''' </summary>
        Public ReadOnly Property CatalogItemIDs(MinPriority As Integer) As List(Of Integer)
            Get
                Dim OutList As New List(Of Integer)

                For Each Item As ConnectorItem In Me.Values
                    If MinPriority = -1 Or Item.Priority >= MinPriority Then
                        If Not OutList.Contains(Item.IDCatalogItem) Then
                            OutList.Add(Item.IDCatalogItem)
                        End If
                    End If
                Next

                Return OutList

            End Get
        End Property

        Public ReadOnly Property ArticleIDs As List(Of Integer)
            Get
                Return Me.ArticleIDs(-1)
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base Count only through references typed as Connector. A call through
        ''' a ParallelList reference gets the unfiltered base count.
        ''' </summary>
        Shadows ReadOnly Property Count(Optional MinPriority As Integer = -1) As Integer
            Get
                If MinPriority = -1 Then
                    Return MyBase.Count
                Else
                    Dim Out As Integer = 0
                    For Each Item As ConnectorItem In Me.Values
                        If Item.Priority >= MinPriority Then
                            Out += 1
                        End If
                    Next
                    Return Out
                End If
            End Get
        End Property


        ''' <summary>
        ''' Article IDs can repeat across stored items because one article may match several catalog
        ''' items. Example: items (catalog 5, article 10, priority 3), (7, 10, 1) and (8, 11, 2)
        ''' give [10, 11] for -1 and for 2, and [10] for 3.
        ''' </summary>
        Public ReadOnly Property ArticleIDs(MinPriority As Integer) As List(Of Integer)
            Get
                Dim OutList As New List(Of Integer)

                If MinPriority = -1 Then
                    For Each Item As ConnectorItem In Me.Values
                        If Not OutList.Contains(Item.IDArticle) Then
                            OutList.Add(Item.IDArticle)
                        End If
                    Next
                Else
                    For Each Item As ConnectorItem In Me.Values
                        If MinPriority = -1 Or Item.Priority >= MinPriority Then
                            If Not OutList.Contains(Item.IDArticle) Then
                                OutList.Add(Item.IDArticle)
                            End If
                        End If
                    Next
                End If


                Return OutList

            End Get
        End Property

        ReadOnly Property ContainsArticle(ID As Integer) As Boolean
            Get
                For Each Item As ConnectorItem In Me.Values
                    If Item.IDArticle = ID Then Return True
                Next
                Return False

            End Get
        End Property

        ''' <summary>
        ''' ProcessInternal calls this linear scan for every row it reads. This check is what limits
        ''' each catalog item to a single stored article.
        ''' </summary>
        ReadOnly Property ContainsCatalogItem(ID As Integer) As Boolean
            Get

                For Each Item As ConnectorItem In Me.Values
                    If Item.IDCatalogItem = ID Then Return True
                Next
                Return False

            End Get
        End Property

        ''' <summary>
        ''' Only keeps the list, and no query runs here. Each Code must be non-null because
        ''' ProcessInternal calls Replace on it.
        ''' </summary>
        Public Sub New(Items As List(Of ConnectorPair))
            Me.Request = Items
        End Sub

        ''' <summary>
        ''' Any exception, such as a null Code or a database error, is logged and swallowed. The
        ''' list then keeps whatever items were added before the failure.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()

            Try
                Using SQL As New SQLCommand
                    Dim Table = SQL.Bulk.Add("TecDocArticles")
                    Table.Columns.Add("IDArticle", GetType(Integer))
                    Table.Columns.Add("Code", GetType(String))
                    Table.Columns.Add("IDBrand", GetType(Integer))

                    For Each Item As ConnectorPair In Request
                        Dim Row = Table.Rows.Add
                        Row("IDArticle") = Item.IDArticle
                        ' Strips spaces, dots, hyphens and slashes so that differently punctuated
                        ' codes compare equal; for example, "AB 12.34-5/6" becomes "AB123456".
                        Row("Code") = Item.Code.Replace(" ", "").Replace(".", "").Replace("-", "").Replace("/", "")
                        Row("IDBrand") = Item.IDBrand
                    Next

                    Table.Commit()
                    Dim Query As New Database.Query
                    With Query
                        .Append("SELECT		    Result.IDArticle    ").Comma()
                        .Append("               Result.ID           ").Comma()
                        ' Uses the Sortimenty priority if it is non-zero, else PPodskupiny's, else
                        ' PSkupiny's, with NULL counted as 0. For example, 0, 4, 2 gives 4, and
                        ' all NULL gives 0.
                        .Append("           CASE WHEN isnull(Sortimenty.Priority,0) <> 0 THEN isnull(Sortimenty.Priority,0) ELSE CASE WHEN isnull(PPodskupiny.Priority,0) <> 0 THEN isnull(PPodskupiny.Priority,0) ELSE isnull(PSkupiny.Priority,0) END END as ItemPriority ")
                        .Append("FROM           (")
                        ' Direct matches on the product's own TecDoc code and brand get
                        ' SortingValue 1. Matches through the cross-number table with IDType 0 get
                        ' 2. UNION drops rows that are identical in article, ID and SortingValue.
                        .Append("SELECT		    CrossTable.IDArticle, isnull(Skupiny.ID,-1) as ID, 1 as SortingValue  ")
                        .Append("FROM			" & SQL.Bulk("TecDocArticles").TableAlias & " CrossTable ")
                        .Append("				JOIN ")
                        .Append("				SKLAD_Produkty Skupiny  with (nolock) ON Skupiny.TecDoc_Kod_Pair = CrossTable.Code And Skupiny.TecDoc_BrandID=CrossTable.IDBrand  ")
                        .Append("WHERE			Skupiny.ID_Level=1  And archivace != 1 ")
                        .Append("UNION			")
                        .Append("SELECT		    CrossTable.IDArticle, isnull(tdcc.ID_Skupina ,-1) as ID , 2 as SortingValue ")
                        .Append("FROM			" & SQL.Bulk("TecDocArticles").TableAlias & " CrossTable ")
                        .Append("				JOIN  ")
                        .Append("				sklad_produkty_tecdocccnumbers tdcc with (nolock) ON tdcc.TecDocNo_Raw = CrossTable.Code And tdcc.TecDocBrandID=CrossTable.IDBrand And IDType = 0  ")
                        .Append("				JOIN ")
                        .Append("				SKLAD_Produkty Skupiny with (nolock)  ON Skupiny.ID = tdcc.ID_Skupina ")
                        .Append("WHERE			tdcc.ID Is Not null And Skupiny.ID_Level=1 And archivace != 1 ")
                        .Append("               ) Result ")
                        .Append("           LEFT JOIN")
                        .Append("           SKLAD_Produkty CatalogItems with (nolock) ON CatalogItems.ID=Result.ID ")
                        .Append("           LEFT JOIN ")
                        .Append("           SKLAD_CIS_ProduktoveSkupiny PSkupiny with (nolock) ON PSkupiny.ID = CatalogItems.ID_Skupina ")
                        .Append("           LEFT JOIN ")
                        .Append("           SKLAD_CIS_ProduktoveSkupiny PPodskupiny with (nolock) ON PPodskupiny.ID = CatalogItems.ID_Podskupina ")
                        .Append("           LEFT JOIN ")
                        .Append("           SKLAD_CIS_Sortimenty Sortimenty with (nolock) ON Sortimenty.ID = CatalogItems.ID_Sortiment ")
                        ' The loop keeps only the first row per catalog item, so reading direct
                        ' matches first makes them win over cross-number matches. The order among
                        ' rows with equal SortingValue is not fixed.
                        .Append("ORDER BY       Result.SortingValue ")


                    End With

                    SQL.CommandText = Query.Text
                    Do While SQL.Read

                        Dim IDCatalogItem As Integer = SQL.ReadInt32("ID", -1)
                        Dim ItemPriority As Integer = SQL.ReadInt32("ItemPriority", -1)
                        ' Once a catalog item is stored, later rows for it are ignored even if
                        ' they name another article.
                        If Not ContainsCatalogItem(IDCatalogItem) Then
                            Dim IDArticle As Integer = SQL.ReadInt32("IDArticle", -1)

                            ' For example, catalog 123 and article 45 give "123_45".
                            Dim Key As String = CStr(IDCatalogItem) & "_" & CStr(IDArticle)
                            If Not Me.ContainsKey(Key) Then Me.TryAdd(Key, New ConnectorItem(IDCatalogItem, IDArticle, ItemPriority))

                        End If

                    Loop
                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Sub

    End Class

    Public Class ConnectorPair
        ReadOnly Property IDArticle As Integer
        ReadOnly Property Code As String
        ReadOnly Property IDBrand As Integer


        Public Sub New(IDArticle As Integer, Code As String, IDBrand As Integer)

            Me.IDArticle = IDArticle
            Me.Code = Code
            Me.IDBrand = IDBrand

        End Sub
    End Class

    Public Class ConnectorItem
        Property IDCatalogItem As Integer = -1
        Property IDArticle As Integer = -1
        Property Priority As Integer = -1
        Public Sub New(IDCatalogItem As Integer, IDArticle As Integer, Priority As Integer)
            Me.IDCatalogItem = IDCatalogItem
            Me.IDArticle = IDArticle
            Me.Priority = Priority
        End Sub
    End Class

End Namespace
