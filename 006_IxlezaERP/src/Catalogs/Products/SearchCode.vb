Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors


Namespace Catalogs.Products

    ''' <summary>
    ''' Runs one or more code searches that each collect product IDs into a shared staging
    ''' dictionary. It then sends those IDs to the database in one bulk table, filters them against
    ''' product, group, subgroup and assortment data, and fills itself (a list keyed by product ID)
    ''' with the rows that pass.
    ''' </summary>
    Public Class SearchCode
        Inherits ParallelList(Of Integer, SearchCodeItem)
        ''' <summary>
        ''' The constructor replaces this default instance through the backing field. The object
        ''' stays mutable, and ProcessInternal writes BrandLimitation into it from the phrase.
        ''' </summary>
        Public ReadOnly Property Options As New SearchCodeParams
        ''' <summary>
        ''' Raw user input. Any "%" is stripped before searching, and a "&gt;" separates the code
        ''' from a brand name.
        ''' </summary>
        Public Property Phrase As String = ""
        ''' <summary>
        ''' Staging area filled by the search actions before the final filter query. Because it is
        ''' keyed by ID and filled with TryAdd, an ID found by several searches keeps the item (and
        ''' scope) that was added first. The Finally block empties it after every run.
        ''' </summary>
        Private InternalResult As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, SearchCodeItem)
        ''' <summary>
        ''' The passed parameters replace the default SearchCodeParams instance, so later changes to
        ''' p are seen by this search.
        ''' </summary>
        Public Sub New(Phrase As String, p As SearchCodeParams)
            Me.Phrase = Phrase
            _Options = p
        End Sub
        ''' <summary>
        ''' Clears the previous result, normalises the phrase, queues the enabled searches, runs
        ''' them, then loads the staged IDs through one filtering query. Any exception is logged,
        ''' not thrown, so the list may be empty or partly filled afterwards.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            ' Removes the results of any earlier run, so the ContainsKey checks in the search
            ' methods start from an empty list.
            Me.Clear()
            Try
                '################################# REPLACE PERCENT######################################

                Dim _PhraseTrimmed = Phrase.Replace("%", "")
                ' The exact form also drops spaces. It is used for the equality searches (product
                ' code, barcode, OE), so "AB 12" matches only a stored "AB12".
                Dim _PhraseExact = Phrase.Replace("%", "").Replace(" ", "")
                '################################# BRAND LIMITATION ######################################

                If _PhraseTrimmed.Contains(">") Then
                    ' The brand is everything after the first ">". For example, with "ABC 123>XYZ"
                    ' the length is 11, IndexOf gives 7, startIndex is 8 and the count is 3, which
                    ' yields "XYZ". A trailing ">" gives a count of 0 and an empty brand. Without
                    ' a ">", BrandLimitation keeps whatever value the options object already had.
                    Dim Lenght As Integer = _PhraseTrimmed.Length
                    Dim startIndex As Integer = _PhraseTrimmed.IndexOf(">") + 1
                    Dim removeSubstring As Integer = Lenght - startIndex
                    Me.Options.BrandLimitation = _PhraseTrimmed.Substring(startIndex, removeSubstring)
                End If

                '################################## TRIM #########################################

                Dim TrimmedPhrase As String = _PhraseTrimmed.Trim
                ' Holds the non-empty pieces of the phrase split on ">".
                Dim prhaseList As New List(Of String)

                '################################# REMOVE OEM BRAND FROM PHRASE ######################################
                If _PhraseTrimmed.Contains(">") Then
                    ' Empty pieces are skipped, so the first non-empty piece becomes the code.
                    ' "ABC 123>XYZ" gives the code "ABC 123" and the exact form "ABC123". ">XYZ"
                    ' gives "XYZ" as both the code and the brand.
                    Dim oemList As String() = _PhraseTrimmed.Split(New Char() {">"c})
                    For Each part As String In oemList
                        If part.Length > 0 Then
                            prhaseList.Add(part)
                        End If
                    Next
                    If prhaseList.Count > 0 Then
                        _PhraseTrimmed = prhaseList(0)
                        _PhraseExact = _PhraseTrimmed.Replace(" ", "")
                    End If
                End If

                ' The punctuation-free variant lets the catalog search try a second spelling. For
                ' example, "AB-12.3/4" becomes "AB1234".
                Dim PhraseModified As String = _PhraseTrimmed.Replace(",", "").Replace(".", "").Replace("-", "").Replace(" ", "").Replace("/", "").Replace("\", "")

                '################################## ADD ACTIONS #########################################

                If Options.SearchCatalogCodes Then Me.AddAction(Sub() SearchCatalogCode(_PhraseTrimmed, PhraseModified), "SearchCatalogCode")
                If Options.SearchProductCodes Then Me.AddAction(Sub() SearchProductCode(_PhraseExact), "SearchProductCode")
                If Options.SearchBarCodes Then Me.AddAction(Sub() SearchBarcode(_PhraseExact), "SearchBarcode")
                If Options.SearchOECodes Then Me.AddAction(Sub() SearchOECode(_PhraseExact), "SearchOECode")

                '################################# RUN ACTIONS ########################################

                Me.RunActions()

                '############################### - ADD ADDITIONAL INFO ############################

                Dim NowTicks As Long = DateTime.Now.Ticks

                ' The collected IDs and scopes go into the bulk table "Data", keyed by ID. Commit
                ' is called before the query below, which names that table through its TableAlias.
                ' An empty InternalResult gives zero rows, and the query then returns nothing.
                Using cmd As New SQLCommand()
                    With cmd.Bulk.Add("Data", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        .Columns.Add("Scope", GetType(Integer))
                        For Each Item As SearchCodeItem In Me.InternalResult.Values
                            With .Rows.Add
                                .Item("ID") = Item.ID
                                .Item("Scope") = Item.Scope
                            End With
                        Next
                        .Commit()
                    End With

                    ' The inner select derives Priority and Quality with a fallback: the
                    ' assortment value if it is non-zero, else the subgroup value, else the group
                    ' value, with NULL read as 0. For example, assortment NULL, subgroup 0 and
                    ' group 5 give 5.
                    Dim c As String = ""
                    c += vbCrLf + "SELECT  * FROM ("
                    c += vbCrLf + "SELECT  IDs.ID,  "
                    c += vbCrLf + "        IDs.Scope ,  "
                    c += vbCrLf + "        (CASE WHEN isnull(Sortimenty.Priority,0) <> 0 THEN isnull(Sortimenty.Priority,0) ELSE CASE WHEN isnull(PPodskupiny.Priority,0) <> 0 THEN isnull(PPodskupiny.Priority,0) ELSE isnull(PSkupiny.Priority,0) END END) as Priority,   "
                    c += vbCrLf + vbTab + vbTab + "(CASE WHEN isnull(Sortimenty.Quality,0) <> 0 THEN isnull(Sortimenty.Quality,0) ELSE CASE WHEN isnull(PPodskupiny.Quality,0) <> 0 THEN isnull(PPodskupiny.Quality,0) ELSE isnull(PSkupiny.Quality,0) END END) as Quality, "
                    c += vbCrLf + "        CatalogItems.Eshop_Hide as EshopHidden  "
                    c += vbCrLf + "FROM    " & cmd.Bulk("Data").TableAlias & " IDs "
                    c += vbCrLf + "        JOIN "
                    ' The inner JOIN drops staged IDs that have no product row. The LEFT JOINs
                    ' keep products that lack a group, subgroup or assortment, and those products
                    ' fall back to 0.
                    c += vbCrLf + "        SKLAD_Produkty CatalogItems with (nolock) ON CatalogItems.ID=IDs.ID "
                    c += vbCrLf + "        LEFT JOIN "
                    c += vbCrLf + "        SKLAD_CIS_ProduktoveSkupiny PSkupiny with (nolock) ON PSkupiny.ID = CatalogItems.ID_Skupina "
                    c += vbCrLf + "        LEFT JOIN "
                    c += vbCrLf + "        SKLAD_CIS_ProduktoveSkupiny PPodskupiny with (nolock) ON PPodskupiny.ID = CatalogItems.ID_Podskupina "
                    c += vbCrLf + "        LEFT JOIN "
                    c += vbCrLf + "        SKLAD_CIS_Sortimenty Sortimenty with (nolock) ON Sortimenty.ID = CatalogItems.ID_Sortiment "
                    c += vbCrLf + "        ) DTBL "
                    ' This always-true base condition lets every optional filter below start with
                    ' "And". It also drops the -1 that the searches read for a NULL ID.
                    c += vbCrLf + "WHERE   ID != -1 "
                    ' A threshold of -1 turns the filter off. Otherwise rows below the value are
                    ' dropped: with 3, a derived Priority of 2 is excluded and 3 is kept.
                    If Me.Options.ExcludeOverPriority > -1 Then c += " And Priority >=" & Me.Options.ExcludeOverPriority
                    If Me.Options.ExcludeOverQuality > -1 Then c += " And Quality >=" & cmd.AddParameter("ExcludeOverQuality", SqlDbType.Int, Me.Options.ExcludeOverQuality)
                    ' Keeps only products whose hidden flag is 0.
                    If Me.Options.ExludeHidden Then c += " And EshopHidden=0 "


                    cmd.CommandText = c

                    ' Each returned row becomes a SearchCodeItem in this list. A NULL Scope is
                    ' read as -1.
                    Do While cmd.Read

                        Dim ID As Integer = cmd.ReadInt32("ID")
                        Dim scope As CatalogItemSearchScopes = cmd.ReadInt32("Scope", -1)

                        TryAdd(ID, New SearchCodeItem(ID, scope))
                    Loop
                End Using


                ' Only the bulk load and filter query are timed, because NowTicks was taken after
                ' RunActions returned.
                Me.AddProcessingTime(New TimeSpan(DateTime.Now.Ticks - NowTicks), "Additional info loading")
            Catch ex As Exception
                ' Any failure in normalising, searching or loading is logged here and swallowed.
                ' Rows already added to the list stay in it.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                ' Runs on success and on failure, so a later call never sees hits staged by an
                ' earlier run.
                InternalResult.Clear()
            End Try
        End Sub
        ''' <summary>
        ''' Finds non-archived level-1 products whose code columns match the phrase or its
        ''' punctuation-free form, returning at most SearchCatalogCodesMaxResults rows. Hits are
        ''' staged with the scope CodeMain.
        ''' </summary>
        Private Sub SearchCatalogCode(Phrase As String, PhraseModified As String)
            Try
                Using cmd As New SQLCommand
                    Dim c As String = ""
                    ' Quotes are doubled because both values are embedded in SQL string literals.
                    ' This happens before the "%" wildcards are added below.
                    Phrase = Phrase.Replace("'", "''")
                    PhraseModified = PhraseModified.Replace("'", "''")

                    c += vbCrLf & "SELECT" & vbTab & "TOP " & Me.Options.SearchCatalogCodesMaxResults & " SKLAD_Produkty.ID" & vbTab & " "
                    c += vbCrLf + "FROM" + vbTab + "SKLAD_Produkty with (nolock) "
                    c += vbCrLf + "WHERE" + vbTab + "Archivace=0  AND ID_Level=1 AND "

                    Select Case Options.SearchCatalogCodesAlgorithm
                        Case CatalogItemSearchAlgorithm.Basic
                            ' The direction decides where "%" goes. Kdekoli wraps both sides,
                            ' ZacatekPole appends (so "AB12" becomes "AB12%" and matches "AB12X"),
                            ' KonecPole prepends, and PresnaHodnota leaves the value unchanged.
                            Select Case Options.SearchCatalogCodesDirection
                                Case TextSearchDirection.Kdekoli
                                    Phrase = "%" & Phrase & "%"
                                    PhraseModified = "%" & PhraseModified & "%"
                                Case TextSearchDirection.ZacatekPole
                                    Phrase = Phrase & "%"
                                    PhraseModified = PhraseModified & "%"
                                Case TextSearchDirection.KonecPole
                                    Phrase = "%" & Phrase
                                    PhraseModified = "%" & PhraseModified
                                Case TextSearchDirection.PresnaHodnota
                                    Phrase = Phrase
                                    PhraseModified = PhraseModified
                            End Select

                            ' Basic mode ORs both phrase forms against the code and search-code
                            ' columns. It adds the cross-code column only when
                            ' SearchCatalogCodesCrossCode is set.
                            c += vbCrLf & vbTab & vbTab & "( "
                            c += vbCrLf & vbTab & vbTab & "Kod_Zbozi Like '" & Phrase & "' OR   "
                            c += vbCrLf & vbTab & vbTab & "SearchCode Like '" & Phrase & "' OR  "
                            If Options.SearchCatalogCodesCrossCode Then
                                c += vbCrLf & vbTab & vbTab & "TecDoc_Kod_Pair Like '" & Phrase & "'  OR  "
                                c += vbCrLf & vbTab & vbTab & "TecDoc_Kod_Pair Like '" & PhraseModified & "'  OR  "
                            End If
                            c += vbCrLf & vbTab & vbTab & "Kod_Zbozi Like '" & PhraseModified & "' OR   "
                            c += vbCrLf & vbTab & vbTab & "SearchCode Like '" & PhraseModified & "'  "
                            c += vbCrLf & vbTab & vbTab & ")  "
                            ' The brand is compared with LIKE without added wildcards, so only
                            ' brand names equal to the typed text match.
                            If Me.Options.BrandLimitation.Length > 0 Then
                                c += vbCrLf & " And TecDoc_BrandName Like '" & Me.Options.BrandLimitation.Replace("'", "''") & "' "
                            End If
                        ' Advanced mode ignores the direction setting and uses the phrases without
                        ' "%". It widens the match only through the suffix patterns in the loop
                        ' below.
                        Case CatalogItemSearchAlgorithm.Advanced
                            c += vbCrLf & vbTab & vbTab & "( "
                            c += vbCrLf & vbTab & vbTab & "Kod_Zbozi Like '" & Phrase & "' "
                            If Options.SearchCatalogCodesCrossCode Then
                                c += vbCrLf & "OR" & vbTab & vbTab & "TecDoc_Kod_Pair Like '" & Phrase & "'  "
                            End If
                            c += vbCrLf & "OR" & vbTab & vbTab & "SearchCode Like '" & Phrase & "' "

                            ' The modified-form clauses are added only when stripping punctuation
                            ' changed the phrase, so identical conditions are not repeated.
                            If Not Phrase.Equals(PhraseModified) Then
                                c += vbCrLf & "OR" & vbTab & vbTab & "Kod_Zbozi Like '" & PhraseModified & "' "
                                If Options.SearchCatalogCodesCrossCode Then
                                    c += vbCrLf & "OR" & vbTab & vbTab & "TecDoc_Kod_Pair Like '" & PhraseModified & "'  "
                                End If
                                c += vbCrLf & "OR" & vbTab & vbTab & "SearchCode Like '" & PhraseModified & "' "
                            End If
                            ' Each suffix allows one or two trailing non-digit characters.
                            ' "AB12[^0-9]" matches "AB12X" but not "AB123" or "AB12XYZ". Inside
                            ' the loop, the code column gets only the modified form with a suffix,
                            ' while the search-code column gets the modified form always and the
                            ' typed form only when the two differ.
                            For Each wld As String In Options.SearchCatalogCodesAdvanceAlgorithmWildCards
                                If Options.SearchCatalogCodesCrossCode Then
                                    c += vbCrLf & "OR" & vbTab & vbTab & "TecDoc_Kod_Pair Like '" & Phrase & wld & "'  "
                                End If
                                c += vbCrLf & "OR" & vbTab & vbTab & "SearchCode Like '" & PhraseModified & wld & "' "

                                If Not Phrase.Equals(PhraseModified) Then
                                    c += vbCrLf & "OR" & vbTab & vbTab & "Kod_Zbozi Like '" & PhraseModified & wld & "' "
                                    If Options.SearchCatalogCodesCrossCode Then
                                        c += vbCrLf & "OR" & vbTab & vbTab & "TecDoc_Kod_Pair Like '" & PhraseModified & wld & "'  "
                                    End If
                                    c += vbCrLf & "OR" & vbTab & vbTab & "SearchCode Like '" & Phrase & wld & "' "
                                End If
                            Next
                            c += vbCrLf & vbTab & vbTab & ")  "
                            If Me.Options.BrandLimitation.Length > 0 Then
                                c += vbCrLf & " And TecDoc_BrandName Like '" & Me.Options.BrandLimitation.Replace("'", "''") & "' "
                            End If
                    End Select
                    ' Executing through Read runs the text assembled above.
                    cmd.CommandText = c
                    Do While cmd.Read
                        Dim ID As Integer = cmd.ReadInt32("ID", -1)
                        ' ContainsKey checks this list, which ProcessInternal cleared before
                        ' queuing the search. Duplicates across searches are settled by TryAdd on
                        ' InternalResult.
                        If Not Me.ContainsKey(ID) Then
                            Me.InternalResult.TryAdd(ID, New SearchCodeItem(ID, CatalogItemSearchScopes.CodeMain))
                        End If
                    Loop
                End Using
            Catch ex As Exception
                Throw ex
            End Try

        End Sub
        ''' <summary>
        ''' Looks for non-archived level-2 products whose code equals the space-free phrase exactly.
        ''' Hits are staged with the scope ProductCode.
        ''' </summary>
        Private Sub SearchProductCode(PhraseExact As String)
            Try
                Using cmd As New SQLCommand
                    Dim c As String = ""
                    PhraseExact = PhraseExact.Replace("'", "''")
                    c += vbCrLf + "SELECT" + vbTab + "SKLAD_Produkty.ID, 1" + vbTab + " "
                    c += vbCrLf + "FROM" + vbTab + "SKLAD_Produkty with (nolock) "
                    c += vbCrLf + "WHERE" + vbTab + "Archivace=0  AND ID_Level=2  AND "
                    c += vbCrLf & vbTab & vbTab & "( "
                    c += vbCrLf & vbTab & vbTab & "Kod_Zbozi = '" & PhraseExact & "' "
                    c += vbCrLf & vbTab & vbTab & ")  "
                    cmd.CommandText = c
                    Do While cmd.Read
                        Dim ID As Integer = cmd.ReadInt32("ID", -1)

                        If Not Me.ContainsKey(ID) Then
                            Me.InternalResult.TryAdd(ID, New SearchCodeItem(ID, CatalogItemSearchScopes.ProductCode))
                        End If
                    Loop
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Matches non-archived level-1 products either by their own barcode column or by a
        ''' non-archived entry in the EAN table that points to them. Hits are staged with the scope
        ''' CodeEAN.
        ''' </summary>
        Private Sub SearchBarcode(PhraseExact As String)
            Try
                Using cmd As New SQLCommand
                    Dim c As String = ""
                    PhraseExact = PhraseExact.Replace("'", "''")
                    c += vbCrLf + "SELECT" + vbTab + "SKLAD_Produkty.ID as ID , 1" + vbTab + "as Active " + vbCrLf + " "
                    c += vbCrLf + "FROM" + vbTab + "SKLAD_Produkty with (nolock) " + vbCrLf + " "
                    c += vbCrLf + "WHERE" + vbTab + "Archivace=0 AND ID_Level=1 AND " + vbCrLf + " "

                    c += vbCrLf & vbTab & vbTab & "CarovyKod = '" & PhraseExact & "'" & vbCrLf & " "

                    ' UNION ALL can return the same ID from both branches. TryAdd keeps only one
                    ' entry per ID.
                    c += vbCrLf + "UNION ALL "
                    c += vbCrLf + "Select" + vbTab + "SKLAD_Produkty.ID As ID , 1 As Active" + vbTab + " " + vbCrLf + " "
                    c += vbCrLf + "FROM" + vbTab + "SKLAD_Produkty With (nolock) " + vbCrLf + " "
                    c += vbCrLf + "WHERE" + vbTab + "Archivace=0  And ID_Level=1 And " + vbCrLf + " "
                    c += vbCrLf & vbTab & vbTab & "( " & vbCrLf & " "
                    c += vbCrLf & vbTab & vbTab & "ID In (Select ID_Skupina FROM SKLAD_Produkty_EAN With (nolock) WHERE BarCode = '" & PhraseExact & "' AND Archived = 0) " & vbCrLf & " "
                    c += vbCrLf & vbTab & vbTab & ") "

                    cmd.CommandText = c
                    Do While cmd.Read
                        Dim ID As Integer = cmd.ReadInt32("ID", -1)

                        If Not Me.ContainsKey(ID) Then
                            Me.InternalResult.TryAdd(ID, New SearchCodeItem(ID, CatalogItemSearchScopes.CodeEAN))
                        End If
                    Loop
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Search Original Equipment number
        ''' </summary>
        ''' <param name="PhraseExact">Exact OE code</param>
        Public Sub SearchOECode(PhraseExact As String)
            ' Matches non-archived level-1 products through the OE tables or through their own
            ' Kod_OE column. Hits are staged with the scope CodeOE.
            Try
                Using cmd As New SQLCommand
                    Dim c As String = ""
                    PhraseExact = Replace(PhraseExact, "'", "''")

                    c += vbCrLf + "SELECT" + vbTab + "    SKLAD_Produkty.ID " + vbTab + " " + vbCrLf + " "
                    c += vbCrLf + "FROM" + vbTab + "    SKLAD_Produkty with (nolock) " + vbCrLf + " "
                    c += vbCrLf + "WHERE" + vbTab + "    Archivace=0  AND ID_Level=1 AND " + vbCrLf + " "
                    c += vbCrLf + "            ( " + vbCrLf + " "

                    ' The configuration flag is read on every call. It chooses between the OE list
                    ' joined to its connection table and the single OE table, and both branches
                    ' select the linked product IDs.
                    If Global.Ixleza.ERP.Config.Configuration(Of Global.Ixleza.ERP.Config.Global.Development.BackwardCompatibility).O().EnableOEWithManufacturers Then
                        c += vbCrLf + vbTab + vbTab + "ID IN (SELECT con.ID_Skupina FROM SKLAD_Produkty_OE_List oe with (nolock) JOIN SKLAD_Produkty_OE_Connection con with (nolock) ON oe.ID=con.ID_OE WHERE oe.OE = '" & PhraseExact & "') " & vbCrLf & " "
                    Else
                        c += vbCrLf + vbTab + vbTab + "ID IN (SELECT IDSkupina FROM SKLAD_Produkty_OE with (nolock) WHERE OE = '" & PhraseExact & "') " & vbCrLf & " "
                    End If
                    c += vbCrLf + vbTab + vbTab + "    )  "
                    ' The second branch checks the OE code stored directly on the product.
                    ' Duplicates are collapsed by TryAdd.
                    c += vbCrLf + "UNION ALL   "
                    c += vbCrLf + "SELECT" + vbTab + "    SKLAD_Produkty.ID " + vbTab + " " + vbCrLf + " "
                    c += vbCrLf + "FROM" + vbTab + "    SKLAD_Produkty with (nolock) " + vbCrLf + " "
                    c += vbCrLf + "WHERE" + vbTab + "    Archivace=0  AND ID_Level=1 AND " + vbCrLf + " "
                    c += vbCrLf + "            Kod_OE = '" & PhraseExact & "' "
                    cmd.CommandText = c
                    Do While cmd.Read
                        Dim ID As Integer = cmd.ReadInt32("ID", -1)

                        If Not Me.ContainsKey(ID) Then
                            Me.InternalResult.TryAdd(ID, New SearchCodeItem(ID, CatalogItemSearchScopes.CodeOE))
                        End If
                    Loop
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

    End Class
    ''' <summary>
    ''' Immutable pair of a product ID and the search scope that found it. It is used both for
    ''' staging and for the final list.
    ''' </summary>
    Public NotInheritable Class SearchCodeItem
        ''' <summary>
        ''' The -1 initial value is always overwritten by the constructor.
        ''' </summary>
        Public ReadOnly Property ID() As Integer = -1
        Public ReadOnly Property Scope() As CatalogItemSearchScopes
        Public Sub New(ID As Integer, Scope As CatalogItemSearchScopes)
            Me._ID = ID
            Me._Scope = Scope
        End Sub


    End Class
    ''' <summary>
    ''' The converter lets a property grid show these options as an expandable nested object.
    ''' </summary>
    <ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class SearchCodeParams
        Public Property SearchCatalogCodes As Boolean = True
        Public Property SearchCatalogCodesDirection As TextSearchDirection = TextSearchDirection.ZacatekPole
        Public Property SearchCatalogCodesAlgorithm As CatalogItemSearchAlgorithm = CatalogItemSearchAlgorithm.Advanced
        ''' <summary>
        ''' This initial value is replaced in the constructor by the configured maximum. The value
        ''' is inserted into the TOP clause of the catalog query.
        ''' </summary>
        Public Property SearchCatalogCodesMaxResults As Integer = 1000
        ''' <summary>
        ''' A new list is built on each read, so callers cannot change the suffix set. The patterns
        ''' are SQL Server LIKE character classes for one and for two non-digit characters.
        ''' </summary>
        Friend ReadOnly Property SearchCatalogCodesAdvanceAlgorithmWildCards As List(Of String)
            Get
                Dim wildCards As New List(Of String)
                With wildCards
                    .Add("[^0-9]")
                    .Add("[^0-9][^0-9]")
                End With
                Return wildCards
            End Get
        End Property
        ''' <summary>
        ''' When true, the catalog search also compares the phrase with the cross-code column in
        ''' both algorithms.
        ''' </summary>
        Public Property SearchCatalogCodesCrossCode As Boolean = True
        Public Property SearchOECodes As Boolean = True
        Public Property SearchBarCodes As Boolean = True
        Public Property SearchProductCodes As Boolean = True
        Public Property ExludeHidden As Boolean = True
        Public Property ExludeArchived As Boolean = True
        ''' <summary>
        ''' -1 means no threshold. A value of 0 or more keeps only products whose derived priority
        ''' is at least that value.
        ''' </summary>
        Public Property ExcludeOverPriority As Integer = -1
        ''' <summary>
        ''' Same rule as the priority threshold, applied to the derived quality. It is sent as a
        ''' query parameter.
        ''' </summary>
        Public Property ExcludeOverQuality As Integer = -1
        ''' <summary>
        ''' Empty means no brand filter. ProcessInternal sets it only when the phrase contains
        ''' "&gt;".
        ''' </summary>
        Public Property BrandLimitation As String = ""

        ''' <summary>
        ''' Reads four catalog-search settings from configuration over the initial values. The other
        ''' flags keep their initial values until a caller changes them.
        ''' </summary>
        Public Sub New()
            Me.SearchCatalogCodesMaxResults = Global.Ixleza.ERP.Config.Configuration(Of Global.Ixleza.ERP.Config.Global.Products.SearchCode).O().SearchCatalogCodesMaxResults
            Me.SearchCatalogCodesDirection = Global.Ixleza.ERP.Config.Configuration(Of Global.Ixleza.ERP.Config.Global.Products.SearchCode).O().SearchCatalogCodesDirection
            Me.SearchCatalogCodesAlgorithm = Global.Ixleza.ERP.Config.Configuration(Of Global.Ixleza.ERP.Config.Global.Products.SearchCode).O().SearchCatalogCodesAlgorithm
            Me.SearchCatalogCodesCrossCode = Global.Ixleza.ERP.Config.Configuration(Of Global.Ixleza.ERP.Config.Global.Products.SearchCode).O().SearchCatalogCodesCrossCode
        End Sub
    End Class
End Namespace
