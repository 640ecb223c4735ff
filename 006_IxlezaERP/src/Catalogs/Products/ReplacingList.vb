' Collects, for each requested catalog item, the IDs of items linked to it as replacements in
' SKLAD_Produkty_Nahrady, optionally following those links for a set number of further levels.
' Params carries the starting IDs, the level depth and whether both sides must share the same
' quality value. ProcessInternal queues one ProcessCatalogItem action per ID and runs them; each
' action stores its findings as a Replacing list under its item ID. ReplacingIDs then merges all
' those lists into one distinct list.
Imports Ixleza.ElvaLia.SQLClient
Namespace Catalogs.Products
    ''' <summary>
    ''' A list of replacement item IDs, tagged with the catalog item they belong to; the ID is fixed
    ''' at construction.
    ''' </summary>
    Public Class Replacing
        Inherits List(Of Integer)
        Public ReadOnly Property ID() As Integer = -1
        Public Sub New(ByVal ID As Integer)
            Me.ID = ID
        End Sub
    End Class

    Public Class ReplacingList
        Inherits Ixleza.ElvaLia.General.ParallelList(Of Integer, Replacing)
        Public Property Options As Params

        ''' <summary>
        ''' Query options; Sublevels 0 means only direct links are read.
        ''' </summary>
        Public Class Params
            Public Property Sublevels As Integer = 0
            Public Property UseQualityIndex As Boolean = False
            Public ReadOnly Property IDs As New List(Of Integer)
            Public Sub New(ByVal IDCatalogItem As Integer)
                Me.New(IDCatalogItem, 0, False)
            End Sub

            Public Sub New(ByVal IDCatalogItem As Integer, ByVal Sublevels As Integer)
                Me.New(IDCatalogItem, Sublevels, False)
            End Sub

            ''' <summary>
            ''' The other single-ID constructors both route here with defaults 0 and False.
            ''' </summary>
            Public Sub New(ByVal IDCatalogItem As Integer, ByVal Sublevels As Integer, ByVal UseQualityIndex As Boolean)
                Me.IDs.Add(IDCatalogItem)
                Me.Sublevels = Sublevels
                Me.UseQualityIndex = UseQualityIndex
            End Sub

            ''' <summary>
            ''' Keeps the caller's list itself as IDs, with default Sublevels and UseQualityIndex;
            ''' later changes to that list change which items get processed.
            ''' </summary>
            Public Sub New(ByVal IDCatalogItems As List(Of Integer))
                Me.IDs = IDCatalogItems
            End Sub
        End Class

        Public Sub New(ByVal p As Params)
            Me.Options = p
        End Sub

        ''' <summary>
        ''' Distinct union of every item's replacements, in first-seen order; Contains makes this
        ''' quadratic in the number of IDs.
        ''' </summary>
        Public ReadOnly Property ReplacingIDs As List(Of Integer)
            Get
                Dim Result As New List(Of Integer)
                For Each item As List(Of Integer) In Me.Values
                    For Each Item2 As Integer In item
                        If (Not Result.Contains(Item2)) Then
                            Result.Add(Item2)
                        End If
                    Next
                Next
                Return Result
            End Get
        End Property

        ''' <summary>
        ''' Each catalog item gets its own action, so items are processed independently and each
        ''' writes only its own key.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            For Each IDCatalogItem As Integer In Me.Options.IDs
                AddAction(Sub() ProcessCatalogItem(IDCatalogItem), "ProcessCatalogItem")
            Next
            RunActions()
        End Sub

        ''' <summary>
        ''' A link row can hold the item on either side, so each row yields the ID on the other
        ''' side.
        ''' </summary>
        Private Sub ProcessCatalogItem(ByVal IDCatalogItem As Integer)
            Try
                Dim ListCatalogItems As New List(Of Integer)
                Using Command As New SQLCommand
                    Command.CommandText = vbCrLf & "SELECT		SKLAD_Produkty_Nahrady.ID , " & vbCrLf &
                                                   "				SKLAD_Produkty_Nahrady.ID_Produkt,  " & vbCrLf &
                                                   "				SKLAD_Produkty_Nahrady.ID_Nahrada, " & vbCrLf &
                                                   "				SKLAD_Produkty_Nahrady.Poznamka, " & vbCrLf &
                                                   "				isnull(isnull(PPodskupiny1.Quality, PSkupiny1.Quality),0) as Quality1, " & vbCrLf &
                                                   "				isnull(isnull(PPodskupiny2.Quality, PSkupiny2.Quality),0) as Quality2 " & vbCrLf &
                                                   "FROM			SKLAD_Produkty_Nahrady with (nolock) " & vbCrLf &
                                                   "				LEFT JOIN SKLAD_Produkty Skupiny1 with (nolock) ON Skupiny1.ID=SKLAD_Produkty_Nahrady.ID_Produkt " & vbCrLf &
                                                   "				LEFT JOIN SKLAD_CIS_ProduktoveSkupiny PSkupiny1 with (nolock) ON PSkupiny1.ID=Skupiny1.ID_Skupina " & vbCrLf &
                                                   "				LEFT JOIN SKLAD_CIS_ProduktoveSkupiny PPodskupiny1 with (nolock) ON PPodskupiny1.ID=Skupiny1.ID_Podskupina " & vbCrLf &
                                                   "				LEFT JOIN SKLAD_Produkty Skupiny2 with (nolock) ON Skupiny2.ID=SKLAD_Produkty_Nahrady.ID_Nahrada " & vbCrLf &
                                                   "				LEFT JOIN SKLAD_CIS_ProduktoveSkupiny PSkupiny2 with (nolock) ON PSkupiny2.ID=Skupiny2.ID_Skupina " & vbCrLf &
                                                   "				LEFT JOIN SKLAD_CIS_ProduktoveSkupiny PPodskupiny2 with (nolock) ON PPodskupiny2.ID=Skupiny2.ID_Podskupina " & vbCrLf &
                                                   "WHERE		ID_Produkt=" & IDCatalogItem & " OR ID_Nahrada=" & IDCatalogItem & " " & vbCrLf
                    ' Wrapping the query keeps only pairs whose quality values match; quality is
                    ' the subgroup value, else the group value, else 0.
                    If (Options.UseQualityIndex) Then
                        Command.CommandText = "SELECT * FROM (" & Command.CommandText & ") DTBL WHERE Quality1=Quality2 "
                    End If
                    While Command.Read
                        Dim value As Integer = -1
                        ' For item 3, a row (ID_Produkt 7, ID_Nahrada 3) gives 7 and (3, 9) gives
                        ' 9; a self-link (3, 3) leaves -1 and is ignored.
                        If (Command.ReadInt32("ID_Produkt", -1) > 0 And Command.ReadInt32("ID_Produkt", -1) <> IDCatalogItem) Then
                            value = Command.ReadInt32("ID_Produkt", -1)
                        End If
                        If (Command.ReadInt32("ID_Nahrada", -1) > 0 And Command.ReadInt32("ID_Nahrada", -1) <> IDCatalogItem) Then
                            value = Command.ReadInt32("ID_Nahrada", -1)
                        End If
                        If (value > 0) Then
                            If (Not ListCatalogItems.Contains(value)) Then
                                ListCatalogItems.Add(value)
                            End If
                        End If
                    End While
                    ' Each level re-queries every item found so far, including earlier levels,
                    ' without the quality filter.
                    If (Options.Sublevels > 0) Then
                        'Načtení sublevelů
                        Dim ListCatalogSubitems As New List(Of Integer)
                        For SubLevel As Integer = 1 To Options.Sublevels
                            ' New IDs go to a separate list, because adding to ListCatalogItems
                            ' while enumerating it would throw.
                            For Each subitem As Integer In ListCatalogItems
                                Command.CommandText = "SELECT		SKLAD_Produkty_Nahrady.ID , " &
                                                           "					SKLAD_Produkty_Nahrady.ID_Produkt,  " &
                                                           "					SKLAD_Produkty_Nahrady.ID_Nahrada, " &
                                                           "					SKLAD_Produkty_Nahrady.Poznamka " &
                                                           "FROM			SKLAD_Produkty_Nahrady with (nolock) " &
                                                           "WHERE		ID_Produkt=" & subitem & " OR ID_Nahrada=" & subitem
                                While Command.Read
                                    Dim value As Integer = -1
                                    If (Command.ReadInt32("ID_Produkt", -1) > 0 And Command.ReadInt32("ID_Produkt", -1) <> subitem) Then
                                        value = Command.ReadInt32("ID_Produkt", -1)
                                    End If
                                    If (Command.ReadInt32("ID_Nahrada", -1) > 0 And Command.ReadInt32("ID_Nahrada", -1) <> subitem) Then
                                        value = Command.ReadInt32("ID_Nahrada", -1)
                                    End If
                                    ' The starting item is excluded, so it never appears among its
                                    ' own replacements. E.g. Sublevels 2, start 1 linked to 2, and
                                    ' 2 linked to 5: level 1 adds 5, level 2 queries both 2 and 5.
                                    If (value > 0 And value <> IDCatalogItem) Then
                                        If (Not ListCatalogSubitems.Contains(value)) Then
                                            ListCatalogSubitems.Add(value)
                                        End If
                                    End If
                                End While
                            Next
                            For Each SubItemCatalog As Integer In ListCatalogSubitems
                                If (Not ListCatalogItems.Contains(SubItemCatalog)) Then
                                    ListCatalogItems.Add(SubItemCatalog)
                                End If
                            Next
                            ' Cleared so the next level merges only what that level found.
                            ListCatalogSubitems.Clear()
                        Next
                    End If
                End Using
                ' An entry is created even when nothing was found, so every processed item ends up
                ' with a key.
                If (Not Me.ContainsKey(IDCatalogItem)) Then
                    Me.TryAdd(IDCatalogItem, New Replacing(IDCatalogItem))
                End If
                For Each IDReplacing As Integer In ListCatalogItems
                    If (Not Me(IDCatalogItem).Contains(IDReplacing)) Then Me(IDCatalogItem).Add(IDReplacing)
                Next
            Catch ex As Exception
                ' An error before this point leaves the item without an entry; the failure is only
                ' logged.
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            End Try
        End Sub

    End Class
End Namespace
