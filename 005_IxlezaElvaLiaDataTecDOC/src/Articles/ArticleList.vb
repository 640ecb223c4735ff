Imports System.Collections.Concurrent
Imports Ixleza.ElvaLia.Data.TecDOC.Common
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles
Imports DateTime = System.DateTime
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Proxy
Imports Ixleza.ElvaLia.SQLClient

Namespace Articles

    Public Class ArticleList
        Inherits TecDocArticleList(Of ArticleListParams)
        Implements IArticleList

        ''' <summary>
        ''' Builds a new List from Values on every read, so a caller enumerating it holds a snapshot
        ''' and does not see articles that queued loaders add later.
        ''' </summary>
        Public ReadOnly Property Articles As IEnumerable(Of IArticle) Implements IArticleList.Articles
            Get
                Return Values.ToList
            End Get
        End Property

        ''' <summary>
        ''' Created once per list instance and given this list as its argument.
        ''' </summary>
        Property CriteriaFilter As New Catalogs.CriteriaFilter(Me)

        ''' <summary>
        ''' Filled by LoadArticleCriteriaByCode and LoadArticleCriteriaByCar under SyncLock, cleared
        ''' at the start of each ProcessInternal, and read by ValueKeysAppend once all loading has
        ''' finished.
        ''' </summary>
        Friend ValueKeyInfoList As New List(Of ValueKeyInfo)

        ''' <summary>
        ''' Maps each distinct IDName to the Name of the first article enumerated with that key,
        ''' sorted by key. Later articles with the same key are ignored. Example: articles (10,"a"),
        ''' (5,"b"), (10,"c") give {5:"b", 10:"a"}. The loaders queue one criteria request per key,
        ''' so this property is read only after the main search has filled the list.
        ''' </summary>
        ReadOnly Property GenericArticles As SortedList(Of Integer, String)
            Get
                Dim List As New SortedList(Of Integer, String)
                For Each I In Values
                    If Not List.ContainsKey(I.IDName) Then
                        List.Add(I.IDName, I.Name)
                    End If
                Next
                Return List
            End Get
        End Property

        ''' <summary>
        ''' Returns only the articles that have both HasCsGraphics and HasPartsList set. In this
        ''' file those flags are filled by the LoadDetails overloads, so a list loaded without
        ''' GetDetails returns empty here.
        ''' </summary>
        ReadOnly Property ItemsWithCSG As List(Of Article)
            Get
                Dim List As New List(Of Article)
                For Each Item As Article In Values
                    If Item.HasCsGraphics And Item.HasPartsList Then
                        List.Add(Item)
                    End If
                Next
                Return List
            End Get
        End Property

        ''' <summary>
        ''' Takes the base params type, so a subclass can pass its own params object and then load
        ''' through ProcessCustom instead of the built-in dispatch.
        ''' </summary>
        Protected Sub New(Options As ArticleListParams)
            MyBase.New(Options)
        End Sub

        Public Sub New(Options As ParamsByCode)
            MyBase.New(Options)
        End Sub

        Public Sub New(Options As ParamsByCodePair)
            MyBase.New(Options)
        End Sub

        Public Sub New(Options As ParamsByVehicle)
            MyBase.New(Options)
        End Sub

        Public Sub New(Options As ParamsByArticleNumber)
            MyBase.New(Options)
        End Sub

        Public Sub New(Options As ParamsByArticleIDs)
            MyBase.New(Options)
        End Sub

        ''' <summary>
        ''' Hook for subclasses. Returning True means the subclass has already loaded the articles,
        ''' and the dispatch on the params type is skipped. ValueKeysAppend still runs in both
        ''' cases.
        ''' </summary>
        Protected Overridable Function ProcessCustom() As Boolean
            Return False
        End Function

        Protected Overrides Sub ProcessInternal()
            ' Cleared first so that key values collected by an earlier run cannot be matched
            ' against this run's attributes.
            ValueKeyInfoList.Clear()
            If Not ProcessCustom() Then
                ' Dispatch goes by the runtime type of Options. A params type not listed here
                ' loads nothing unless ProcessCustom handles it.
                If TypeOf Options Is ParamsByCode Then
                    LoadArticlesByCode()
                ElseIf TypeOf Options Is ParamsByCodePair Then
                    LoadArticlesByCodePair()
                ElseIf TypeOf Options Is ParamsByVehicle Then
                    LoadArticlesByVehicle()
                ElseIf TypeOf Options Is ParamsByArticleNumber Then
                    LoadArticlesByArticleNumber()
                ElseIf TypeOf Options Is ParamsByArticleIDs Then
                    LoadArticlesByArticleIDs()
                End If
            End If
            ' Runs after every loader and all of its queued actions have returned, so every
            ' collected ValueKeyInfo is matched against every attribute that the detail loaders
            ' attached.
            ValueKeysAppend()
        End Sub

        ''' <summary>
        ''' Loads articles by explicit IDs. Online, it fetches basic data and OE numbers for all IDs
        ''' in one call. It can then queue one code search per distinct article number to pull in
        ''' replacements into this same list. Finally it queues detail loads for every article now
        ''' in the list. Timing is recorded after the main call under "Main info".
        ''' </summary>
        Private Sub LoadArticlesByArticleIDs()
            ' TryCast yields Nothing when Options is another params type. The With members would
            ' then fail, so this method depends on being reached only through the
            ' ParamsByArticleIDs branch of ProcessInternal.
            With TryCast(Options, ParamsByArticleIDs)
                Dim T As DateTime = Date.Now
                Try
                    Select Case Client.Source
                        Case TecDocDataSource.OnLineCloud
                            Dim Params As New directArticlesByIds7Request With {
                            .provider = Client.SOAPProvider,
                            .lang = Options.Language.ToString,
                            .articleCountry = Client.SOAPCountry.ToString
                        }
                            With Params
                                ' NullableList converts the ID list to the element type that the
                                ' request's articleId array expects.
                                .articleId = TryCast(Options, ParamsByArticleIDs).ArticleIDs.NullableList.ToArray
                                .basicData = True
                                .mainArticles = True
                                .oeNumbers = True
                            End With
                            Dim Result = Client.SOAP.getDirectArticlesByIds7(Params)
                            ' A status other than 200 adds no articles. Timing is still recorded,
                            ' and the replacement and detail steps still run over whatever the
                            ' list already holds.
                            If Result.status = 200 Then
                                For Each Article In Result.data
                                    ' An empty FilterArticleIDs means no filtering. Otherwise only
                                    ' the listed article IDs are kept. The same rule is used by
                                    ' every online loader in this class.
                                    If .FilterArticleIDs.Count = 0 Or .FilterArticleIDs.Contains(Article.directArticle.articleId) Then
                                        ' With an engine, the vehicle-bound Article constructor is
                                        ' used, and the article ID is passed again in the slot
                                        ' that the vehicle search fills with articleLinkId.
                                        ' ArticlePairs later builds pairs from these articles for
                                        ' the engine-aware LoadDetails.
                                        If .Engine IsNot Nothing Then
                                            Dim Part As New Article(Me, Article.directArticle.articleId, Article.directArticle.articleState, Article.directArticle.brandNo, Article.directArticle.articleNo,
                                                                Article.directArticle.articleName, Article.directArticle.brandName, Article.directArticle.articleId, Article.directArticle.genericArticleId, .Engine)
                                            With Part
                                                TryAdd(.ID, Part)
                                            End With
                                        Else
                                            ' Without an engine, the article gets an empty search
                                            ' code and an unknown search type, because it was
                                            ' found by ID and not by a code.
                                            Dim Part As New Article(Me, Article.directArticle.articleId, Article.directArticle.articleState, Article.directArticle.brandNo, Article.directArticle.articleNo,
                                                                Article.directArticle.articleName, Article.directArticle.brandName, Article.directArticle.genericArticleId, "", CodeSearchType.unknown)
                                            With Part
                                                TryAdd(.ID, Part)
                                            End With
                                        End If
                                    End If
                                Next
                            End If
                            AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main info")

                            '-----------------------------------------------------------------------
                            ' Replacements
                            '-----------------------------------------------------------------------
                            If .Replacements Then
                                ' Holds the article numbers already queued, so several IDs that
                                ' share one article number trigger only one replacement search.
                                Dim List As New List(Of String)
                                For Each Item As articlesByIds7Record In Result.data
                                    If List.Contains(Item.directArticle.articleNo) = False Then
                                        List.Add(Item.directArticle.articleNo)
                                        ' With ReplacementsByOE set and at least one OE number
                                        ' present, the search uses the first OE number as an OE
                                        ' code. Otherwise it searches the article number,
                                        ' restricted to the same generic article, with any code
                                        ' type.
                                        If .ReplacementsByOE Then
                                            If Item.oenNumbers IsNot Nothing AndAlso Item.oenNumbers.Count > 0 Then
                                                ' The lambda captures this iteration's Item. The
                                                ' nested LoadArticlesByCode adds its hits to this
                                                ' same list under the basic preset, and its own
                                                ' GetDetails decides whether it loads details as
                                                ' well.
                                                AddAction(Sub() LoadArticlesByCode(New ParamsByCode(.Context, .Language, Item.oenNumbers(0).oeNumber, -1, -1, "", CodeSearchType.OE, ArticleListParams.Presets.basic)), "LoadArticlesByCode")
                                            Else
                                                AddAction(Sub() LoadArticlesByCode(New ParamsByCode(.Context, .Language, Item.directArticle.articleNo, Item.directArticle.genericArticleId, -1, "", CodeSearchType.Any, ArticleListParams.Presets.basic)), "LoadArticlesByCode")
                                            End If
                                        Else
                                            AddAction(Sub() LoadArticlesByCode(New ParamsByCode(.Context, .Language, Item.directArticle.articleNo, Item.directArticle.genericArticleId, -1, "", CodeSearchType.Any, ArticleListParams.Presets.basic)), "LoadArticlesByCode")
                                        End If
                                    End If
                                Next
                            End If
                            ' Waits for the replacement searches before any detail action is
                            ' queued. Because of this order, Keys and ArticlePairs in the details
                            ' step already include the replacement articles.
                            RunActions()

                            '-----------------------------------------------------------------------
                            ' Article Details (Documents, Attributes, Info, etc.)
                            '-----------------------------------------------------------------------
                            If .GetDetails Then
                                ' Without an engine, details are requested by plain article IDs.
                                ' With an engine, they are requested by ID and link pairs together
                                ' with the engine, so vehicle-linked data comes back.
                                If .Engine Is Nothing Then
                                    ' Each list returned by NxDivide(25) becomes one LoadDetails
                                    ' action. For Each gives every lambda its own IDs variable, so
                                    ' the actions do not share one batch.
                                    For Each IDs As List(Of Integer?) In Keys.ToList.NullableList.NxDivide(25)
                                        AddAction(Sub() LoadDetails(IDs), "LoadDetails")
                                    Next
                                Else
                                    For Each IDs As List(Of articleIdPair) In ArticlePairs.NxDivide(25)
                                        AddAction(Sub() LoadDetails(IDs, .Engine), "LoadDetails")
                                    Next
                                End If
                                RunActions()
                            End If

                        Case TecDocDataSource.OffLine
                            Dim C As Integer = 0
                            Using Cmd As New SQLCommand(Client.SQLConnection)
                                Cmd.CommandText = " DECLARE @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Options.Language.ToString & "'),-1)  " &
                                              " SELECT       artIDs.*
                                ,v.Marke
                                ,a.ID_Pomocne
                                ,g.GenArtNr
                                ,isnull(t.Bez,'') as nazev  
  FROM        (SELECT        ArtNr
                    ,DLNr
			FROM [200_ArticleTable] with (nolock)
			where ArtNr='DOPLNIT' AND loschflag=0
			And DLNr=DOPLNIT
		group by ArtNr,DLNr
		) artIDs
	LEFT JOIN [200_ArticleTable] a with (nolock) on a.ArtNr=artIDs.ArtNr And a.DLNr=artIDs.DLNr
	LEFT JOIN [001_Header] v with (nolock) on artIDs.DLNr  =v.DLNr 
	LEFT JOIN [211_ArticleToGenericArticleAllocation] ag with (nolock) on ag.ArtNr=artIDs.ArtNr And ag.DLNr=artIDs.DLNr
   LEFT JOIN [320_GenericArticles] g with (nolock) on g.GenArtNr  =ag.GenArtNr 
   LEFT JOIN [030_LanguageDescriptions] t with (nolock) on g.BezNr =t.BezNr AND t.SprachNr =@IDLanguage
   WHERE not g.GenArtNr is null  
 ORDER BY artIDs.ArtNr
"
                                Dim DLNr As Integer, ArtNr, Marke, nazev As String, GenArtNr As Integer
                                While Cmd.Read()
                                    ArtNr = Cmd.ReadString("ArtNr")
                                    DLNr = Cmd.ReadInt32("DLNr", -1)
                                    Marke = Cmd.ReadString("Marke")
                                    nazev = Cmd.ReadString("nazev")
                                    GenArtNr = Cmd.ReadInt32("GenArtNr", -1)
                                    Dim ID_Pomocne As Integer = Cmd.ReadInt32("ID_Pomocne", -1)
                                    ' Every row read here becomes an Active article with an empty
                                    ' code and an unknown search type. ID_Pomocne becomes the
                                    ' article ID, and -1 is the default passed to ReadInt32 for
                                    ' it.
                                    Dim Item As New Article(Me, ID_Pomocne, ArticleStates.Active, DLNr, ArtNr, nazev, Marke, GenArtNr, "", CodeSearchType.unknown)
                                    TryAdd(Item.ID, Item)
                                    C += 1
                                End While
                            End Using
                            AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                    End Select
                Catch Ex As Exception
                    ' A bare Throw passes the original exception on, with its stack trace, to the
                    ' caller of ProcessInternal.
                    Throw
                End Try
            End With
        End Sub

        Private Sub LoadArticlesByArticleNumber()
            ' Forwards the list's own params to the overload, which needs them typed as
            ' ParamsByArticleNumber.
            LoadArticlesByArticleNumber(TryCast(Options, ParamsByArticleNumber))
        End Sub

        ''' <summary>
        ''' Exact search for one article number within one brand. The parameter shadows the list's
        ''' Options, so filters and flags come from it, while the request language is taken
        ''' explicitly from Me.Options. In the online path, details are loaded as well when
        ''' GetDetails is set.
        ''' </summary>
        Private Sub LoadArticlesByArticleNumber(Options As ParamsByArticleNumber)
            With Options
                Dim T As DateTime = Date.Now
                Try
                    Select Case Client.Source
                        Case TecDocDataSource.OnLineCloud
                            Dim Params As New articleDirectSearchAllNumbersWithStateRequest With {
                            .provider = Client.SOAPProvider,
                            .lang = Me.Options.Language.ToString,
                            .articleCountry = Client.SOAPCountry.ToString
                        }
                            With Params
                                ' The brand is always marked as specified, so IDBrand is sent with
                                ' every request exactly as it was given to the params.
                                .brandId = Options.IDBrand
                                .brandIdSpecified = True
                                .articleNumber = Options.Code
                                .numberType = 0
                                .searchExact = True
                                .sortType = 1
                            End With
                            Dim Result = Client.SOAP.getArticleDirectSearchAllNumbersWithState(Params)
                            If Result.status = 200 Then
                                For Each Article In Result.data
                                    If .FilterArticleIDs.Count = 0 Or .FilterArticleIDs.Contains(Article.articleId) Then
                                        ' When the params were built from an Article that carries
                                        ' a Vehicle, each hit is bound to that vehicle with the
                                        ' source article's ArticleLinkID. Details then go through
                                        ' the pair-based LoadDetails for that vehicle.
                                        If .Article IsNot Nothing AndAlso .Article.Vehicle IsNot Nothing Then
                                            Dim Item As New Article(Me, Article.articleId, Article.articleStateId, Article.brandNo, Article.articleNo, Article.articleName, Article.brandName,
                                                                .Article.ArticleLinkID, Article.genericArticleId, .Article.Vehicle)
                                            With Item
                                                TryAdd(.ID, Item)
                                            End With
                                        Else
                                            ' Otherwise the hit keeps the searched code, and the
                                            ' response's numberType is converted to
                                            ' CodeSearchType, so it records how the number
                                            ' matched.
                                            Dim Item As New Article(Me, Article.articleId, Article.articleStateId, Article.brandNo, Article.articleNo, Article.articleName, Article.brandName,
                                                                    Article.genericArticleId, .Code, CType(Article.numberType, Catalogs.TecDOC.CodeSearchType))
                                            With Item
                                                TryAdd(.ID, Item)
                                            End With
                                        End If
                                    End If
                                Next
                            End If
                            AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                            If .GetDetails Then
                                If .Article IsNot Nothing AndAlso .Article.Vehicle IsNot Nothing Then
                                    ' Pairs are built from every article in the list, not only
                                    ' from the hits of this search, and every one is bound to the
                                    ' source article's vehicle.
                                    For Each Pairs In ArticlePairs.NxDivide(25)
                                        AddAction(Sub() LoadDetails(Pairs, .Article.Vehicle), "LoadDetails")
                                    Next
                                Else
                                    ' Without a vehicle, details are requested by plain IDs, split
                                    ' by NxDivide(25), with one action per resulting list.
                                    For Each IDs As List(Of Integer?) In Keys.ToList.NullableList.NxDivide(25)
                                        AddAction(Sub() LoadDetails(IDs), "LoadDetails")
                                    Next
                                End If
                                RunActions()
                            End If

                        Case TecDocDataSource.OffLine
                            Dim C As Integer = 0
                            Using Cmd As New SQLCommand(Client.SQLConnection)
                                ' The inner select finds ArtNr and DLNr for the code, with single
                                ' quotes doubled for the SQL literal, inside the given DLNr. The
                                ' joins add Marke, ID_Pomocne and the localized nazev. The outer
                                ' WHERE drops rows with no GenArtNr. @IDLanguage becomes -1 when
                                ' the language's isocode has no row, and isnull then leaves nazev
                                ' empty.
                                Cmd.CommandText = " DECLARE @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Me.Options.Language.ToString & "'),-1)  " &
                                              " SELECT       artIDs.*
                                    ,v.Marke
                                    ,a.ID_Pomocne
                                    ,g.GenArtNr
                                    ,isnull(t.Bez,'') as nazev  " &
" FROM        (SELECT        ArtNr
                    ,DLNr
			FROM [200_ArticleTable] with (nolock)
			where ArtNr='" & Replace(.Code, "'", "''") & "' AND loschflag=0
			And DLNr=" & .IDBrand & "
		group by ArtNr,DLNr
		) artIDs
	LEFT JOIN [200_ArticleTable] a with (nolock) on a.ArtNr=artIDs.ArtNr And a.DLNr=artIDs.DLNr
	LEFT JOIN [001_Header] v with (nolock) on artIDs.DLNr  =v.DLNr 
	LEFT JOIN [211_ArticleToGenericArticleAllocation] ag with (nolock) on ag.ArtNr=artIDs.ArtNr And ag.DLNr=artIDs.DLNr
   LEFT JOIN [320_GenericArticles] g with (nolock) on g.GenArtNr  =ag.GenArtNr 
   LEFT JOIN [030_LanguageDescriptions] t with (nolock) on g.BezNr =t.BezNr AND t.SprachNr =@IDLanguage
   WHERE not g.GenArtNr is null  
 ORDER BY artIDs.ArtNr
"
                                Dim DLNr As Integer, ArtNr, Marke, nazev As String, GenArtNr As Integer
                                While Cmd.Read()
                                    ArtNr = Cmd.ReadString("ArtNr")
                                    DLNr = Cmd.ReadInt32("DLNr", -1)
                                    Marke = Cmd.ReadString("Marke")
                                    nazev = Cmd.ReadString("nazev")
                                    GenArtNr = Cmd.ReadInt32("GenArtNr", -1)
                                    Dim ID_Pomocne As Integer = Cmd.ReadInt32("ID_Pomocne", -1)
                                    ' Offline hits are always Active and tagged DirectNumber with
                                    ' the searched code. This offline branch does not queue any
                                    ' detail loading.
                                    Dim Item As New Article(Me, ID_Pomocne, ArticleStates.Active, DLNr, ArtNr, nazev, Marke, GenArtNr, .Code,
                                                        Catalogs.TecDOC.CodeSearchType.DirectNumber)
                                    TryAdd(Item.ID, Item)
                                    C += 1
                                End While
                            End Using
                            AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                    End Select
                Catch Ex As Exception
                    Throw
                End Try
            End With
        End Sub

        ''' <summary>
        ''' Runs one exact search per code pair as separate actions and waits for all of them. It
        ''' then loads details and code-based criteria over the combined result. The results of all
        ''' pairs land in one shared list, keyed by article ID.
        ''' </summary>
        Private Sub LoadArticlesByCodePair()
            For Each Pair In DirectCast(Options, ParamsByCodePair).SearchPairs
                ' The action name carries the pair's code, so the queued actions can be told
                ' apart.
                AddAction(Sub() LoadArticlesByCodePair(Pair), "LoadArticlesByCodePair:" & Pair.Code)
            Next
            RunActions()
            ' Detail and criteria actions are queued only after RunActions returns. This is why
            ' Keys and GenericArticles already reflect the hits of every pair.
            If Options.GetDetails Then
                ' Each list from NxDivide(25) becomes one LoadDetails action by plain IDs. No
                ' vehicle is involved in pair searches.
                For Each IDs As List(Of Integer?) In Keys.ToList.NullableList.NxDivide(25)
                    AddAction(Sub() LoadDetails(IDs), "LoadDetails")
                Next
                ' One criteria action is queued per generic article key. Each request covers every
                ' article pair in the list, and LoadArticleCriteriaByCode appends to
                ' ValueKeyInfoList under a lock.
                For Each I In GenericArticles.Keys
                    AddAction(Sub() LoadArticleCriteriaByCode(I), "LoadArticleCriteriaByCode")
                Next
                RunActions()
            End If
        End Sub

        ''' <summary>
        ''' Search for a single code pair. It runs inside a queued action and adds its hits straight
        ''' into the list shared with the other pairs' actions.
        ''' </summary>
        Private Sub LoadArticlesByCodePair(Pair As ParamsByCodePair.CodePair)
            Dim T As DateTime = Date.Now
            Try
                Select Case Client.Source
                    Case TecDocDataSource.OnLineCloud
                        Dim Params As New articleDirectSearchAllNumbersWithStateRequest With {
                            .provider = Client.SOAPProvider,
                            .lang = Me.Options.Language.ToString,
                            .articleCountry = Client.SOAPCountry.ToString,
                            .articleNumber = Pair.Code,
                            .brandId = Pair.IDBrand,
                            .brandIdSpecified = True,
                            .numberType = 0, ' Direct Numbers
                            .searchExact = True
                        }
                        Dim Result = Client.SOAP.getArticleDirectSearchAllNumbersWithState(Params)
                        If Result.status = 200 Then
                            For Each Article In Result.data
                                ' FilterArticleIDs comes from the list's Options, because a
                                ' CodePair carries only a code and a brand.
                                If Options.FilterArticleIDs.Count = 0 Or Options.FilterArticleIDs.Contains(Article.articleId) Then
                                    Dim Item As New Article(Me, Article.articleId, Article.articleStateId, Article.brandNo, Article.articleNo, Article.articleName, Article.brandName, Article.genericArticleId,
                                                            Pair.Code, Article.numberType)
                                    With Item
                                        TryAdd(.ID, Item)
                                    End With
                                End If
                            Next
                        End If
                        AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                    Case TecDocDataSource.OffLine
                        Using Cmd As New SQLCommand(Client.SQLConnection)
                            Dim SQL As New SQLQuery
                            With SQL
                                ' The offline query matches ArtNr only, and Pair.IDBrand is not
                                ' part of it. Every DLNr carrying the code is returned, each with
                                ' its Marke, ID_Pomocne, GenArtNr and localized nazev.
                                .Append(" DECLARE   @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Options.Language.ToString & "'),-1) ")
                                .Append("SELECT         artIDs.ArtNr               ").Comma()
                                .Append("               artIDs.DLNr                ").Comma()
                                .Append("               a.ID_Pomocne               ").Comma()
                                .Append("               v.Marke                    ").Comma()
                                .Append("               g.GenArtNr                 ").Comma()
                                .Append("               isnull(t.Bez,'') as nazev  ")
                                .Append("FROM       (")
                                .Append("           SELECT      ArtNr  ").Comma()
                                .Append("                       DLNr   ")
                                .Append("           FROM        [200_ArticleTable] with (nolock) ")
                                .Append("           WHERE       ArtNr='" & Replace(Pair.Code, "'", "''") & "' AND loschflag=0")
                                .Append("           GROUP BY    ArtNr,DLNr")
                                .Append("           ) artIDs ")
                                .Append("           LEFT JOIN [200_ArticleTable] a with (nolock) on a.ArtNr=artIDs.ArtNr And a.DLNr=artIDs.DLNr  ")
                                .Append("           LEFT JOIN [001_Header] v with (nolock) on artIDs.DLNr  =v.DLNr  ")
                                .Append("           LEFT JOIN [211_ArticleToGenericArticleAllocation] ag with (nolock) on ag.ArtNr=artIDs.ArtNr And ag.DLNr=artIDs.DLNr ")
                                .Append("           LEFT JOIN [320_GenericArticles] g with (nolock) on g.GenArtNr  =ag.GenArtNr  ")
                                .Append("           LEFT JOIN [030_LanguageDescriptions] t with (nolock) on g.BezNr =t.BezNr AND t.SprachNr =@IDLanguage ")
                                .Append("WHERE      not g.GenArtNr is null  ")
                                .Append("ORDER BY   artIDs.ArtNr")
                            End With
                            Cmd.CommandText = SQL.Text
                            Dim ID_Pomocne, DLNr As Integer, ArtNr, Marke, nazev As String, GenArtNr As Integer
                            While Cmd.Read()
                                ID_Pomocne = Cmd.ReadInt32("ID_Pomocne", -1)
                                ArtNr = Cmd.ReadString("ArtNr")
                                DLNr = Cmd.ReadInt32("DLNr", -1)
                                Marke = Cmd.ReadString("Marke")
                                nazev = Cmd.ReadString("nazev")
                                GenArtNr = Cmd.ReadInt32("GenArtNr", -1)
                                ' Each offline hit keeps the pair's code with an unknown search
                                ' type, and every hit is marked Active.
                                Dim Item As New Article(Me, ID_Pomocne, ArticleStates.Active, DLNr, ArtNr, nazev, Marke, GenArtNr, Pair.Code, CodeSearchType.unknown)
                                TryAdd(Item.ID, Item)
                            End While
                        End Using
                        AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                End Select
            Catch Ex As Exception
                Throw
            End Try
        End Sub

        Private Sub LoadArticlesByCode()
            ' Forwards the list's own params. The same overload is also called directly with
            ' freshly built ParamsByCode for replacement searches.
            LoadArticlesByCode(TryCast(Options, ParamsByCode))
        End Sub

        ''' <summary>
        ''' Search by a code. Online, a value of -1 for SearchIDName or SearchIDBrand leaves that
        ''' field unspecified in the request, and the response is then narrowed by BrandIDs,
        ''' FilterArticleIDs and SearchBrand. Offline, it searches direct numbers and, unless
        ''' CodeType is DirectNumber, reference numbers too. The request language always comes from
        ''' Me.Options, even when the parameter is a nested replacement search.
        ''' </summary>
        Private Sub LoadArticlesByCode(Options As ParamsByCode)
            Dim T As DateTime = Date.Now
            Try
                Select Case Client.Source
                    Case TecDocDataSource.OnLineCloud
                        Dim Params As New articleDirectSearchAllNumbersWithStateRequest With {
                            .provider = Client.SOAPProvider,
                            .lang = Me.Options.Language.ToString,
                            .articleCountry = Client.SOAPCountry.ToString,
                            .articleNumber = Options.SearchCode
                        }
                        With Params
                            If Options.SearchIDName <> -1 Then
                                .genericArticleId = Options.SearchIDName
                                .genericArticleIdSpecified = True
                            End If
                            If Options.SearchIDBrand <> -1 Then
                                .brandId = Options.SearchIDBrand
                                .brandIdSpecified = True
                            End If
                            ' CodeType is passed as the request's numberType, so the online search
                            ' matches the same kind of number that the offline branch chooses its
                            ' tables by.
                            .numberType = Options.CodeType
                            .searchExact = True
                            .sortType = 1
                        End With
                        Dim Result = Client.SOAP.getArticleDirectSearchAllNumbersWithState(Params)
                        If Result.status = 200 Then
                            For Each Article In Result.data
                                ' A non-empty BrandIDs acts as an allow list on brandNo, and hits
                                ' from other brands are skipped. An empty list allows every brand.
                                If Options.BrandIDs.Count > 0 AndAlso Options.BrandIDs.Contains(Article.brandNo) = False Then
                                    Continue For
                                End If
                                If Options.FilterArticleIDs.Count = 0 Or Options.FilterArticleIDs.Contains(Article.articleId) Then
                                    ' SearchBrand.Length converts to Boolean, so an empty
                                    ' SearchBrand skips this check. Otherwise the brand names must
                                    ' match after trimming and upper-casing; for example, " abc"
                                    ' matches "ABC ".
                                    If Options.SearchBrand.Length AndAlso Not Article.brandName.Trim.ToUpperInvariant.Equals(Options.SearchBrand.Trim.ToUpperInvariant) Then
                                        Continue For
                                    End If
                                    Dim Item As New Article(Me, Article.articleId, Article.articleStateId, Article.brandNo, Article.articleNo, Article.articleName, Article.brandName,
                                            Article.genericArticleId, Options.SearchCode, Article.numberType)
                                    With Item
                                        TryAdd(.ID, Item)
                                    End With
                                End If
                            Next
                        End If
                        AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                        ' Options here is the parameter. A nested replacement search therefore
                        ' loads details according to its own preset flags, not the outer list's
                        ' flags.
                        If Options.GetDetails Then
                            For Each IDs As List(Of Integer?) In Keys.ToList.NullableList.NxDivide(25)
                                AddAction(Sub() LoadDetails(IDs), "LoadDetails")
                            Next
                            ' GenericArticles covers the whole list, including articles from
                            ' earlier searches. Each criteria request also sends every pair from
                            ' ArticlePairs.
                            For Each I In GenericArticles.Keys
                                AddAction(Sub() LoadArticleCriteriaByCode(I), "LoadArticleCriteriaByCode")
                            Next
                            RunActions()
                        End If

                    Case TecDocDataSource.OffLine
                        Using Cmd As New SQLCommand(Client.SQLConnection)
                            Dim SQL As New SQLQuery
                            With SQL
                                ' The inner union collects ArtNr and DLNr from direct numbers. For
                                ' other code types, it also collects them from reference numbers
                                ' whose refnr equals the code. UNION drops pairs found in both
                                ' tables. Example: a code stored as ArtNr for DLNr 10 and as refnr
                                ' for DLNr 10 and 20 yields two article rows.
                                .Append(" DECLARE   @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Me.Options.Language.ToString & "'),-1) ")
                                .Append("SELECT         artIDs.ArtNr               ").Comma()
                                .Append("               artIDs.DLNr                ").Comma()
                                .Append("               a.ID_Pomocne               ").Comma()
                                .Append("               v.Marke                    ").Comma()
                                .Append("               g.GenArtNr                 ").Comma()
                                .Append("               isnull(t.Bez,'') as nazev  ")
                                .Append("FROM       (")
                                .Append("           SELECT      ArtNr  ").Comma()
                                .Append("                       DLNr   ")
                                .Append("           FROM        [200_ArticleTable] with (nolock) ")
                                .Append("           WHERE       ArtNr='" & Replace(Options.SearchCode, "'", "''") & "' AND loschflag=0")
                                .Append("           GROUP BY    ArtNr,DLNr")
                                If Options.CodeType <> Catalogs.TecDOC.CodeSearchType.DirectNumber Then
                                    .Append("           UNION")
                                    .Append("           SELECT      ArtNr  ").Comma()
                                    .Append("                       DLNr   ")
                                    .Append("           FROM        [203_ReferenceNumbers] With (nolock) ")
                                    .Append("           WHERE       refnr='" & Replace(Options.SearchCode, "'", "''") & "' and loschflag=0")
                                    .Append("           GROUP BY ArtNr,DLNr")
                                End If
                                .Append("           ) artIDs ")
                                .Append("           LEFT JOIN [200_ArticleTable] a with (nolock) on a.ArtNr=artIDs.ArtNr And a.DLNr=artIDs.DLNr  ")
                                .Append("           LEFT JOIN [001_Header] v with (nolock) on artIDs.DLNr  =v.DLNr  ")
                                .Append("           LEFT JOIN [211_ArticleToGenericArticleAllocation] ag with (nolock) on ag.ArtNr=artIDs.ArtNr And ag.DLNr=artIDs.DLNr ")
                                .Append("           LEFT JOIN [320_GenericArticles] g with (nolock) on g.GenArtNr  =ag.GenArtNr  ")
                                .Append("           LEFT JOIN [030_LanguageDescriptions] t with (nolock) on g.BezNr =t.BezNr AND t.SprachNr =@IDLanguage ")
                                .Append("WHERE      not g.GenArtNr is null  ")
                                .Append("ORDER BY   artIDs.ArtNr")
                            End With
                            Cmd.CommandText = SQL.Text
                            Dim ID_Pomocne, DLNr As Integer, ArtNr, Marke, nazev As String, GenArtNr As Integer
                            While Cmd.Read()
                                ID_Pomocne = Cmd.ReadInt32("ID_Pomocne", -1)
                                ArtNr = Cmd.ReadString("ArtNr")
                                DLNr = Cmd.ReadInt32("DLNr", -1)
                                Marke = Cmd.ReadString("Marke")
                                nazev = Cmd.ReadString("nazev")
                                GenArtNr = Cmd.ReadInt32("GenArtNr", -1)
                                ' Offline hits get an unknown search type whichever table matched.
                                ' They are marked Active and keep the searched code.
                                Dim Item As New Article(Me, ID_Pomocne, ArticleStates.Active, DLNr, ArtNr, nazev, Marke, GenArtNr, Options.SearchCode, CodeSearchType.unknown)
                                TryAdd(Item.ID, Item)
                            End While
                        End Using
                        AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                End Select
            Catch Ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Collects key-value attribute texts for one generic article across all article pairs in
        ''' the list, without a vehicle link. Only entries of type "K" that carry a keyValueText are
        ''' kept. ValueKeysAppend uses them later to set ValueKey on matching attributes.
        ''' </summary>
        Protected Sub LoadArticleCriteriaByCode(GenericArticleID As Integer)
            Try
                Select Case Client.Source
                    Case TecDocDataSource.OnLineCloud
                        Dim Params As New criteriaDialogAttributsRequest
                        With Params
                            .provider = Client.SOAPProvider
                            .lang = Options.Language.ToString
                            .articleCountry = Client.SOAPCountry.ToString
                            .genericArticleId = GenericArticleID
                            .linkingTargetIdSpecified = False
                            ' ArticlePairs is built at the moment of the call, so the request
                            ' covers exactly the articles present when this action runs.
                            .articleIds = ArticlePairs.ToArray
                        End With
                        Dim Result = Client.SOAP.getCriteriaDialogAttributs(Params)
                        For Each Row In Result.data
                            For Each Att In Row.attributeValues
                                If Att.type = "K" AndAlso Att.keyValueText Is Nothing = False Then
                                    ' Criteria actions are queued together through AddAction, and
                                    ' this lock serializes their appends to the shared list.
                                    SyncLock ValueKeyInfoList
                                        ValueKeyInfoList.Add(
                                            New ValueKeyInfo(Att.attributeId.ToString.ToInt32, Att.keyValueText, Att.keyValue))
                                    End SyncLock
                                End If
                            Next
                        Next
                    Case TecDocDataSource.OffLine

                End Select
            Catch Ex As Exception
                Throw Ex
            End Try
        End Sub

        ''' <summary>
        ''' Holds one key-value entry from a criteria response. ValueKeysAppend matches Text against
        ''' attribute values and copies Key onto them. IDAttribute is stored but plays no part in
        ''' that match.
        ''' </summary>
        Public Class ValueKeyInfo

            ReadOnly Property IDAttribute As Integer
            ReadOnly Property Text As String
            ReadOnly Property Key As String

            Sub New(IDAttribute As Integer, Text As String, Key As String)
                Me.IDAttribute = IDAttribute
                Me.Text = Text
                Me.Key = Key
            End Sub

        End Class

        ''' <summary>
        ''' Vehicle search. With AssemblyGroups, one request is sent per group ID with the engine as
        ''' the linking target. With GenericArticles, one request carries all IDs, and the results
        ''' are checked again against IDs. With GetDetails, it then loads details by pairs with the
        ''' engine and vehicle-linked criteria per generic article.
        ''' </summary>
        Private Sub LoadArticlesByVehicle()
            With DirectCast(Options, ParamsByVehicle)
                Dim T As DateTime = Date.Now
                Try
                    Select Case Client.Source
                        Case TecDocDataSource.OnLineCloud
                            Dim Params As New articleIdsWithStateRequest With {
                            .provider = Client.SOAPProvider,
                            .lang = Options.Language.ToString,
                            .articleCountry = Client.SOAPCountry.ToString
                        }
                            Select Case .IDsType
                                Case IDsType.AssemblyGroups
                                    For Each Category In .IDs
                                        ' The same request object is reused for every group. Only
                                        ' assemblyGroupNodeId differs between passes, and the
                                        ' other fields are assigned again each time.
                                        With Params
                                            .assemblyGroupNodeId = Category
                                            .assemblyGroupNodeIdSpecified = True
                                            ' Engine must be set; both ParamsByVehicle
                                            ' constructors set it. Its ID is sent as
                                            ' linkingTargetId, and Target is sent as the linking
                                            ' target type.
                                            .linkingTargetId = DirectCast(Options, ParamsByVehicle).Engine.ID
                                            .linkingTargetIdSpecified = True
                                            .linkingTargetType = DirectCast(Options, ParamsByVehicle).Target.ToString
                                            .sort = 1
                                        End With
                                        Dim Result = Client.SOAP.getArticleIdsWithState(Params)
                                        If Result.status = 200 Then
                                            For Each Article In Result.data
                                                If .FilterArticleIDs.Count = 0 Or .FilterArticleIDs.Contains(Article.articleId) Then
                                                    ' The generic article name is used as the article
                                                    ' name. articleLinkId is kept, so ArticlePairs can
                                                    ' address the vehicle-linked details later.
                                                    Dim Item As New Article(Me, Article.articleId, Article.articleStateId, Article.brandNo, Article.articleNo, Article.genericArticleName, Article.brandName,
                                                                    Article.articleLinkId, Article.genericArticleId, .Engine)
                                                    With Item
                                                        TryAdd(.ID, Item)
                                                    End With
                                                End If
                                            Next
                                        End If
                                    Next
                                Case IDsType.GenericArticles
                                    With Params
                                        ' All IDs go in one request as generic article IDs,
                                        ' instead of one request per group as in the branch above.
                                        .genericArticleId = DirectCast(Options, ParamsByVehicle).IDs.NullableList.ToArray
                                        .linkingTargetId = DirectCast(Options, ParamsByVehicle).Engine.ID
                                        .linkingTargetIdSpecified = True
                                        .linkingTargetType = DirectCast(Options, ParamsByVehicle).Target.ToString
                                        .sort = 1
                                    End With
                                    Dim Result = Client.SOAP.getArticleIdsWithState(Params)
                                    Dim Articles As New List(Of articleIdPair)
                                    If Result.status = 200 Then
                                        For Each Article In Result.data
                                            ' An empty IDs accepts every generic article in the
                                            ' response. Otherwise only the generic articles that
                                            ' were requested are kept.
                                            If .IDs.Count = 0 Or .IDs.Contains(Article.genericArticleId) Then
                                                If .FilterArticleIDs.Count = 0 Or .FilterArticleIDs.Contains(Article.articleId) Then
                                                    Dim Item As New Article(Me, Article.articleId, Article.articleStateId, Article.brandNo, Article.articleNo, Article.genericArticleName, Article.brandName,
                                                                    Article.articleLinkId, Article.genericArticleId, .Engine)
                                                    With Item
                                                        TryAdd(.ID, Item)
                                                    End With
                                                End If
                                            End If
                                        Next
                                    End If
                            End Select
                            AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                            If .GetDetails Then
                                ' Details always go through the engine-aware overload here, so the
                                ' engine's linking target, model and manufacturer are sent along.
                                For Each IDs As List(Of articleIdPair) In ArticlePairs.NxDivide(25)
                                    AddAction(Sub() LoadDetails(IDs, .Engine), "LoadDetails")
                                Next
                                ' Vehicle-linked criteria are queued per generic article.
                                ' LoadArticleCriteriaByCar relies on Options being
                                ' ParamsByVehicle, which is certain on this path.
                                For Each I In GenericArticles.Keys
                                    AddAction(Sub() LoadArticleCriteriaByCar(I), "LoadArticleCriteriaByCar")
                                Next
                                RunActions()
                            End If
                        Case TecDocDataSource.OffLine
                            ' The offline branch only records timing and loads no articles.
                            AddProcessingTime(New TimeSpan(Date.Now.Ticks - T.Ticks), "Main data")
                    End Select
                Catch Ex As Exception
                    Throw Ex
                End Try
            End With
        End Sub

        ''' <summary>
        ''' Works like LoadArticleCriteriaByCode, but also sends the engine as the linking target.
        ''' Assigning Options to a ParamsByVehicle variable fails at run time for any other params
        ''' type, so this method must only run for vehicle lists, as LoadArticlesByVehicle ensures.
        ''' </summary>
        Protected Sub LoadArticleCriteriaByCar(GenericArticleID As Integer)
            Try
                Select Case Client.Source
                    Case TecDocDataSource.OnLineCloud
                        Dim O_Param As ParamsByVehicle = Options
                        Dim Params As New criteriaDialogAttributsRequest
                        With Params
                            .provider = Client.SOAPProvider
                            .lang = Options.Language.ToString
                            .articleCountry = Client.SOAPCountry.ToString
                            .genericArticleId = GenericArticleID
                            .linkingTargetId = O_Param.Engine.ID
                            .linkingTargetIdSpecified = True
                            .linkingTargetType = O_Param.Target.ToString
                            .articleIds = ArticlePairs.ToArray
                        End With
                        Dim Result = Client.SOAP.getCriteriaDialogAttributs(Params)
                        For Each Row In Result.data
                            For Each Att In Row.attributeValues
                                If Att.type = "K" AndAlso Att.keyValueText Is Nothing = False Then
                                    SyncLock ValueKeyInfoList
                                        ValueKeyInfoList.Add(
                                            New ValueKeyInfo(Att.attributeId.ToString.ToInt32, Att.keyValueText, Att.keyValue))
                                    End SyncLock
                                End If
                            Next
                        Next
                    Case TecDocDataSource.OffLine

                End Select
            Catch Ex As Exception
                Throw Ex
            End Try
        End Sub


        ''' <summary>
        ''' Fills details for articles already in the list, requested by plain IDs. The request
        ''' flags copy the preset flags from Options. Records whose ID is not in the list are
        ''' ignored. Several of these calls run as queued actions, each on its own ID list.
        ''' </summary>
        Protected Sub LoadDetails(IDs As List(Of Integer?))
            Try
                Select Case Client.Source
                    Case TecDocDataSource.OnLineCloud
                        Dim Params As New directArticlesByIds7Request
                        With Params
                            .provider = Client.SOAPProvider
                            .lang = Options.Language.ToString
                            .articleCountry = Client.SOAPCountry.ToString
                            .thumbnails = Options.Thumbnails
                            .documents = Options.Documents
                            .attributs = Options.Attributs
                            .immediateAttributs = Options.ImmediateAttributs
                            .immediateInfo = Options.ImmediateInfo
                            .basicData = Options.BasicData
                            .replacedByNumbers = Options.ReplacedByNumbers
                            .replacedNumbers = Options.ReplacedNumbers
                            .info = Options.Info
                            .mainArticles = Options.MainArticles
                            .oeNumbers = Options.OENumbers
                            .usageNumbers = Options.UsageNumbers
                        End With
                        Params.articleId = IDs.ToArray
                        Dim Result = Client.SOAP.getDirectArticlesByIds7(Params)
                        If Result.status = 200 Then
                            For Each DA In Result.data
                                Dim ArticleID As Integer = DA.directArticle.articleId
                                ' The default indexer looks up the article by ID. When it returns
                                ' Nothing, the record is skipped, so details never add new
                                ' articles.
                                Dim DestRow As Article = Me(ArticleID)
                                If DestRow IsNot Nothing Then
                                    With DestRow
                                        .StateName = DA.directArticle.articleStateName.ToStringNotNullable
                                        .AdditionalName = DA.directArticle.articleAddName.ToStringNotNullable
                                        .HasUsage = DA.directArticle.hasUsage
                                        .HasSecurityInfo = DA.directArticle.hasSecurityInfo
                                        .HasPartsList = DA.directArticle.hasPartList
                                        ' A parts list object is created only when the flag is
                                        ' set. ItemsWithCSG relies on this same flag.
                                        If .HasPartsList Then
                                            .Partslist = New ArticlePartsList(New ArticlePartsList.ArticlePartsListParams(Options, DestRow))
                                        End If
                                        .HasCsGraphics = DA.directArticle.hasCsGraphics
                                        .HasSecurityInfo = DA.directArticle.hasSecurityInfo
                                        ' The packing quantity defaults to 1 when the service
                                        ' leaves it unspecified.
                                        If DA.directArticle.quantityPerPackingUnitSpecified Then
                                            .QtyPerPackingUnit = DA.directArticle.quantityPerPackingUnit
                                        Else
                                            .QtyPerPackingUnit = 1
                                        End If
                                        ' articleInfo takes priority. immediateInfo is read only
                                        ' when articleInfo is Nothing, so at most one of the two
                                        ' sources contributes info to an article.
                                        If DA.articleInfo IsNot Nothing Then
                                            For Each Item As assignedArticleInfosRecord In DA.articleInfo
                                                .Info.Add(New ArticleInfo(Item.infoId, Item.infoType, Item.infoTypeName, Item.infoText))
                                            Next
                                        ElseIf DA.immediateInfo IsNot Nothing Then
                                            For Each Item As immediateInfosRecord In DA.immediateInfo
                                                .Info.Add(New ArticleInfo(Item.infoId, Item.infoTypeId, Item.infoTypeName, Item.infoText))
                                            Next
                                        End If
                                        ' The same priority applies to attributes. For the
                                        ' attribute ID that the inline comment covers, each value
                                        ' is added to EngineCodes only once, even when it repeats.
                                        If DA.articleAttributes IsNot Nothing Then
                                            For Each Item As assignedArticleAttributs2Record In DA.articleAttributes
                                                Dim Row As New ArticleAttribute(Item.attrName, Item.attrValue, Item.attrUnit, Item.attrType, Item.attrIsInterval)
                                                .Attributes.Add(Row)
                                                If Item.attrId = 33 Then ' engine codes
                                                    If Not .EngineCodes.Contains(Item.attrValue) Then
                                                        .EngineCodes.Add(Item.attrValue)
                                                    End If
                                                End If
                                            Next
                                        ElseIf DA.immediateAttributs IsNot Nothing Then
                                            For Each Item As immediateAttributs2Record In DA.immediateAttributs
                                                Dim Row As New ArticleAttribute(Item.attrName, Item.attrValue, Item.attrUnit, Item.attrType, Item.attrIsInterval)
                                                .Attributes.Add(Row)
                                                If Item.attrId = 33 Then ' engine codes
                                                    If Not .EngineCodes.Contains(Item.attrValue) Then
                                                        .EngineCodes.Add(Item.attrValue)
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' Numbers are appended with " | " between them; for
                                        ' example, "A" then "B" gives "A | B". They are appended
                                        ' to the current value, so loading details twice for one
                                        ' article repeats them.
                                        If DA.replacedByNumber IsNot Nothing Then
                                            For Each ReplacedByNumber In DA.replacedByNumber
                                                If .ReplacedByNumber.Length = 0 Then
                                                    .ReplacedByNumber &= ReplacedByNumber.replaceNumber
                                                Else
                                                    .ReplacedByNumber &= " | " & ReplacedByNumber.replaceNumber
                                                End If
                                            Next
                                        End If
                                        If DA.replacedNumber IsNot Nothing Then
                                            For Each ReplacingNumber In DA.replacedNumber
                                                If .ReplacingNumber.Length = 0 Then
                                                    .ReplacingNumber &= ReplacingNumber.replaceNumber
                                                Else
                                                    .ReplacingNumber &= " | " & ReplacingNumber.replaceNumber
                                                End If
                                            Next
                                        End If
                                        If DA.oenNumbers IsNot Nothing Then
                                            For Each OENumbers In DA.oenNumbers
                                                .OENumbers.Add(New ArticleOENumber(OENumbers.oeNumber, OENumbers.brandName,
                                                                               OENumbers.sortNumber, OENumbers.blockNumber))
                                            Next
                                        End If
                                        ' Only the first thumbnail is used. It becomes a Thumbnail
                                        ' document with URL suffix "/1" and an Image document with
                                        ' suffix "/0". Its docId is remembered, so the same ID in
                                        ' articleDocuments is not added a second time.
                                        Dim AddedThumb As New List(Of String)
                                        If DA.articleThumbnails IsNot Nothing Then
                                            For Each Thumbnail In DA.articleThumbnails
                                                Dim T As New ArticleDocument(Thumbnail.thumbDocId, "Thumbnail", DocumentSource.TecDOC,
                                                                             DocumentCategory.Thumbnail, Thumbnail.thumbFileName, Thumbnail.thumbTypeId.ToString())
                                                With T
                                                    .BrandID = DA.directArticle.brandNo
                                                    .Text = Thumbnail.thumbFileName
                                                    .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Thumbnail.thumbDocId & "/1"
                                                End With
                                                DestRow.Documents.Add(T)
                                                Dim T2 As New ArticleDocument(Thumbnail.thumbDocId, "Thumbnail", DocumentSource.TecDOC,
                                                                              DocumentCategory.Image, Thumbnail.thumbFileName, Thumbnail.thumbTypeId.ToString())
                                                With T2
                                                    .BrandID = DA.directArticle.brandNo
                                                    .Text = Thumbnail.thumbFileName
                                                    .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Thumbnail.thumbDocId & "/0"
                                                End With
                                                DestRow.Documents.Add(T2)
                                                AddedThumb.Add(Thumbnail.thumbDocId)
                                                Exit For
                                            Next
                                        End If
                                        If DA.articleDocuments IsNot Nothing Then
                                            For Each Document In DA.articleDocuments
                                                If AddedThumb.Contains(Document.docId) Then
                                                    Continue For
                                                End If
                                                ' Every other document is classified and added by
                                                ' TCDDocumentToSystemDocument.
                                                TCDDocumentToSystemDocument(Document, DestRow)
                                            Next
                                        End If
                                        ' Usage numbers are joined with ", ". The Trim check
                                        ' treats a value that holds only spaces as empty, so no
                                        ' comma is put in front of the first number.
                                        If DA.usageNumbers2 IsNot Nothing Then
                                            For Each UsageNumber In DA.usageNumbers2
                                                If DestRow.UsageNumber.Trim.Length = 0 Then
                                                    DestRow.UsageNumber &= UsageNumber.usageNumber
                                                Else
                                                    DestRow.UsageNumber &= ", " & UsageNumber.usageNumber
                                                End If
                                            Next
                                        End If
                                        AddedThumb.Clear()
                                    End With
                                End If
                            Next
                        End If
                    Case TecDocDataSource.OffLine

                End Select
            Catch Ex As Exception
                Throw Ex
            End Try
        End Sub

        ''' <summary>
        ''' Engine-aware counterpart that sends ID and link pairs to the assigned-articles call.
        ''' Engine, model and manufacturer IDs are sent only when they are positive. When Engine is
        ''' given, Engine.Model and its Manufacturer are read without a Nothing check, so both must
        ''' exist. Each record is then merged into its article in the same way as in the ID-based
        ''' overload.
        ''' </summary>
        Protected Sub LoadDetails(IDs As List(Of articleIdPair), Engine As Engine)
            Try
                Select Case Client.Source
                    Case TecDocDataSource.OnLineCloud
                        Dim Params As New assignedArticlesByIds7Request
                        With Params
                            .provider = Client.SOAPProvider
                            .lang = Options.Language.ToString
                            .articleCountry = Client.SOAPCountry.ToString
                            ' With Engine as Nothing, no vehicle fields are set, and the request
                            ' carries only the pairs and the flags.
                            If Engine IsNot Nothing Then
                                If Engine.ID > 0 Then
                                    .linkingTargetId = Engine.ID
                                    .linkingTargetIdSpecified = True
                                    ' The linking target type comes from the manufacturer of the
                                    ' engine's model, not from the list's params.
                                    .linkingTargetType = Engine.Model.Manufacturer.TargetType.ToString
                                End If
                                If Engine.Model.ID > 0 Then
                                    .modId = Engine.Model.ID
                                    .modIdSpecified = True
                                End If
                                If Engine.Model.Manufacturer.ID > 0 Then
                                    .manuId = Engine.Model.Manufacturer.ID
                                    .manuIdSpecified = True
                                End If
                            End If
                            .thumbnails = Options.Thumbnails
                            .documents = Options.Documents
                            .attributs = Options.Attributs
                            .immediateAttributs = Options.ImmediateAttributs
                            .immediateInfo = Options.ImmediateInfo
                            .basicData = Options.BasicData
                            .replacedByNumbers = Options.ReplacedByNumbers
                            .replacedNumbers = Options.ReplacedNumbers
                            .info = Options.Info
                            .mainArticles = Options.MainArticles
                            .oeNumbers = Options.OENumbers
                            .usageNumbers = Options.UsageNumbers
                        End With
                        ' The pairs supply the articleLinkId values that the vehicle-linked
                        ' endpoint needs next to each article ID.
                        Params.articleIdPairs = IDs.ToArray
                        Dim Result = Client.SOAP.getAssignedArticlesByIds7(Params)
                        If Result.status = 200 Then
                            For Each DA In Result.data
                                Dim ArticleID As Integer = DA.assignedArticle.articleId
                                Dim DestRow As Article = Me(ArticleID)
                                If DestRow IsNot Nothing Then
                                    With DestRow
                                        .StateName = DA.assignedArticle.articleStateName.ToStringNotNullable
                                        .HasUsage = DA.assignedArticle.hasUsage
                                        .HasSecurityInfo = DA.assignedArticle.hasSecurityInfo
                                        .HasPartsList = DA.assignedArticle.hasPartList
                                        ' The parts list is created here exactly as in the
                                        ' ID-based overload, and its params come from Options and
                                        ' this article.
                                        If .HasPartsList Then
                                            .Partslist = New ArticlePartsList(New ArticlePartsList.ArticlePartsListParams(Options, DestRow))
                                        End If
                                        .HasCsGraphics = DA.assignedArticle.hasCsGraphics
                                        .AdditionalName = DA.assignedArticle.articleAddName.ToStringNotNullable
                                        If DA.assignedArticle.quantityPerPackingUnitSpecified Then
                                            .QtyPerPackingUnit = DA.assignedArticle.quantityPerPackingUnit
                                        Else
                                            .QtyPerPackingUnit = 1
                                        End If
                                        If DA.articleInfo IsNot Nothing Then
                                            For Each Item As assignedArticleInfosRecord In DA.articleInfo
                                                .Info.Add(New ArticleInfo(Item.infoId, Item.infoType, Item.infoTypeName, Item.infoText))
                                            Next
                                        ElseIf DA.immediateInfo IsNot Nothing Then
                                            For Each Item As immediateInfosRecord In DA.immediateInfo
                                                .Info.Add(New ArticleInfo(Item.infoId, Item.infoTypeId, Item.infoTypeName, Item.infoText))
                                            Next
                                        End If
                                        If DA.articleAttributes IsNot Nothing Then
                                            For Each Item As assignedArticleAttributs2Record In DA.articleAttributes
                                                Dim Row As New ArticleAttribute(Item.attrName, Item.attrValue, Item.attrUnit, Item.attrType, Item.attrIsInterval)
                                                .Attributes.Add(Row)
                                                If Item.attrId = 33 Then ' engine codes
                                                    If Not .EngineCodes.Contains(Item.attrValue) Then
                                                        .EngineCodes.Add(Item.attrValue)
                                                    End If
                                                End If

                                            Next
                                        ElseIf DA.immediateAttributs IsNot Nothing Then
                                            For Each Item As immediateAttributs2Record In DA.immediateAttributs
                                                Dim Row As New ArticleAttribute(Item.attrName, Item.attrValue, Item.attrUnit, Item.attrType, Item.attrIsInterval)
                                                .Attributes.Add(Row)
                                                If Item.attrId = 33 Then ' engine codes
                                                    If Not .EngineCodes.Contains(Item.attrValue) Then
                                                        .EngineCodes.Add(Item.attrValue)
                                                    End If
                                                End If

                                            Next
                                        End If
                                        If DA.replacedByNumber IsNot Nothing Then
                                            For Each ReplacedByNumber In DA.replacedByNumber
                                                If .ReplacedByNumber.Length = 0 Then
                                                    .ReplacedByNumber &= ReplacedByNumber.replaceNumber
                                                Else
                                                    .ReplacedByNumber &= " | " & ReplacedByNumber.replaceNumber
                                                End If
                                            Next
                                        End If
                                        If DA.replacedNumber IsNot Nothing Then
                                            For Each ReplacingNumber In DA.replacedNumber
                                                If .ReplacingNumber.Length = 0 Then
                                                    .ReplacingNumber &= ReplacingNumber.replaceNumber
                                                Else
                                                    .ReplacingNumber &= " | " & ReplacingNumber.replaceNumber
                                                End If
                                            Next
                                        End If
                                        If DA.oenNumbers IsNot Nothing Then
                                            For Each OENumbers In DA.oenNumbers
                                                .OENumbers.Add(New ArticleOENumber(OENumbers.oeNumber, OENumbers.brandName,
                                                                               OENumbers.sortNumber, OENumbers.blockNumber))
                                            Next
                                        End If
                                        ' As in the other overload, the first thumbnail gives a
                                        ' Thumbnail and an Image document, and its docId is kept
                                        ' so the documents loop skips it.
                                        Dim AddedThumb As New List(Of String)
                                        If DA.articleThumbnails IsNot Nothing Then
                                            For Each Thumbnail In DA.articleThumbnails
                                                Dim T As New ArticleDocument(Thumbnail.thumbDocId, "Thumbnail", DocumentSource.TecDOC,
                                                                             DocumentCategory.Thumbnail, Thumbnail.thumbFileName, Thumbnail.thumbTypeId.ToString())
                                                With T
                                                    .BrandID = DA.assignedArticle.brandNo
                                                    .Text = Thumbnail.thumbFileName
                                                    .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Thumbnail.thumbDocId & "/1"
                                                End With
                                                DestRow.Documents.Add(T)
                                                Dim T2 As New ArticleDocument(Thumbnail.thumbDocId, "Thumbnail", DocumentSource.TecDOC,
                                                                              DocumentCategory.Image, Thumbnail.thumbFileName, Thumbnail.thumbTypeId.ToString())
                                                With T2
                                                    .BrandID = DA.assignedArticle.brandNo
                                                    .Text = Thumbnail.thumbFileName
                                                    .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Thumbnail.thumbDocId & "/0"
                                                End With
                                                DestRow.Documents.Add(T2)
                                                AddedThumb.Add(Thumbnail.thumbDocId)
                                                Exit For
                                            Next
                                        End If
                                        If DA.articleDocuments IsNot Nothing Then
                                            For Each Document In DA.articleDocuments
                                                If AddedThumb.Contains(Document.docId) Then
                                                    Continue For
                                                End If
                                                TCDDocumentToSystemDocument(Document, DestRow)
                                            Next
                                        End If
                                        If DA.usageNumbers2 IsNot Nothing Then
                                            For Each UsageNumber In DA.usageNumbers2
                                                If DestRow.UsageNumber.Trim.Length = 0 Then
                                                    DestRow.UsageNumber &= UsageNumber.usageNumber
                                                Else
                                                    DestRow.UsageNumber &= ", " & UsageNumber.usageNumber
                                                End If
                                            Next
                                        End If
                                        AddedThumb.Clear()
                                    End With
                                End If
                            Next
                        End If
                    Case TecDocDataSource.OffLine

                End Select
            Catch Ex As Exception
                Throw Ex
            End Try
        End Sub

        ''' <summary>
        ''' Turns one service document into ArticleDocument entries on the article. The tests run in
        ''' a fixed order: the file-name extension first, then a youtube docUrl, then docTypeId. All
        ''' URLs are built from the documents address, the provider and the docId, never from
        ''' docUrl.
        ''' </summary>
        Private Sub TCDDocumentToSystemDocument(ByRef Doc As articleDocuments2Record, ByRef Item As Article)
            ' The extension test uses a case-insensitive Contains anywhere in the name, so ".doc"
            ' also matches "x.docx". Because it runs first, "manual.PDF" with docTypeId 2 becomes
            ' a single Document, not an image pair.
            If Doc.docFileName IsNot Nothing AndAlso ((Doc.docFileName.ToLower.Contains(".pdf") Or Doc.docFileName.ToLower.Contains(".doc") _
                    Or Doc.docFileName.ToLower.Contains(".xls") Or Doc.docFileName.ToLower.Contains(".xlsx"))) Then
                Dim ArtDocument As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.Document,
                                                       Doc.docFileName, Doc.docTypeId.ToString)
                With ArtDocument
                    .BrandID = Item.IDBrand
                    .Text = Doc.docFileName
                    .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "1"
                    If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                        .Text = "(untitled document)"
                    End If
                End With
                Item.Documents.Add(ArtDocument)
            ElseIf Doc.docUrl IsNot Nothing AndAlso Doc.docUrl.ToLower.Contains("youtube") Then
                Dim ArtDocument As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.Video,
                                                       Doc.docFileName, Doc.docTypeId.ToString)
                With ArtDocument
                    .BrandID = Item.IDBrand
                    .Text = Doc.docFileName
                    .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "1"
                    If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                        .Text = "(untitled video)"
                    End If
                End With
                Item.Documents.Add(ArtDocument)
            Else
                ' The remaining documents are sorted by docTypeId: any value outside 1 to 5
                ' becomes a Document, 1, 2, 3 and 5 become a Thumbnail and Image pair, and 4
                ' becomes a Video.
                If Doc.docTypeId <> 1 And Doc.docTypeId <> 2 And Doc.docTypeId <> 3 And Doc.docTypeId <> 4 And Doc.docTypeId <> 5 Then
                    Dim ArtDocument As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.Document,
                                                           Doc.docFileName, Doc.docTypeId.ToString)
                    With ArtDocument
                        .BrandID = Item.IDBrand
                        .Text = Doc.docFileName
                        .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "1"
                        If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                            .Text = "(untitled document)"
                        End If
                    End With
                    Item.Documents.Add(ArtDocument)
                ElseIf Doc.docTypeId = 1 Or Doc.docTypeId = 2 Or Doc.docTypeId = 3 Or Doc.docTypeId = 5 Then
                    ' The Thumbnail entry gets URL suffix "/1" and the Image entry gets "/0". This
                    ' matches the pair built from the first thumbnail in LoadDetails.
                    Dim ArtDocument As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.Thumbnail,
                                                           Doc.docFileName, Doc.docTypeId.ToString)
                    With ArtDocument
                        .BrandID = Item.IDBrand
                        .Text = Doc.docFileName
                        .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "1"
                        If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                            .Text = "(untitled image)"
                        End If
                    End With
                    Item.Documents.Add(ArtDocument)

                    Dim ArtDocument2 As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.Image,
                                                            Doc.docFileName, Doc.docTypeId.ToString)
                    With ArtDocument2
                        .BrandID = Item.IDBrand
                        .Text = Doc.docFileName
                        .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "0"
                        If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                            .Text = "(untitled image)"
                        End If
                    End With
                    Item.Documents.Add(ArtDocument2)
                ElseIf Doc.docTypeId = 4 Then
                    ' A type 4 document becomes a single Video entry with suffix "/1", and a blank
                    ' file name is shown as "(untitled video)".
                    Dim ArtDocument As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.Video,
                                                           Doc.docFileName, Doc.docTypeId.ToString)
                    With ArtDocument
                        .BrandID = Item.IDBrand
                        .Text = Doc.docFileName
                        .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "1"
                        If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                            .Text = "(untitled video)"
                        End If
                    End With
                    Item.Documents.Add(ArtDocument)
                Else
                    Dim ArtDocument As New ArticleDocument(Doc.docId, Doc.docTypeName, DocumentSource.TecDOC, DocumentCategory.None,
                                                           Doc.docTypeName, Doc.docFileName)
                    With ArtDocument
                        .BrandID = Item.IDBrand
                        .Text = Doc.docFileName
                        .URL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & Doc.docId & "/" & "1"
                        If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then
                            .Text = "(unknown file)"
                        End If
                    End With
                    Item.Documents.Add(ArtDocument)
                End If
            End If
        End Sub


        ''' <summary>
        ''' For each collected key, every attribute of every article whose Value equals Text,
        ''' ignoring case, receives Key. A later entry with the same text overwrites an earlier one.
        ''' Example: entry ("12v", "K1") sets ValueKey "K1" on an attribute with Value "12V". The
        ''' work grows with keys times articles times attributes.
        ''' </summary>
        Private Sub ValueKeysAppend()
            For Each Item As ValueKeyInfo In ValueKeyInfoList
                For Each Row In Values
                    For Each Att As ArticleAttribute In Row.Attributes
                        With Att
                            If .Value.ToUpperInvariant.Equals(Item.Text.ToUpperInvariant) Then
                                .ValueKey = Item.Key
                            End If
                        End With
                    Next
                Next
            Next
        End Sub


        ''' <summary>
        ''' Builds a fresh list from the current Values on each call, pairing ID with ArticleLinkID.
        ''' Detail and criteria loaders call it when they are queued or run, so its contents depend
        ''' on what the list holds at that moment.
        ''' </summary>
        Private Function ArticlePairs() As List(Of articleIdPair)
            Dim Result As New List(Of articleIdPair)
            For Each Part In Values
                Result.Add(New articleIdPair With {.articleId = Part.ID, .articleLinkId = Part.ArticleLinkID})
            Next
            Return Result
        End Function

        ''' <summary>
        ''' Params for loading by article IDs. Setting Engine switches the loader to vehicle-bound
        ''' articles and pair-based details. Replacements makes it queue code searches for
        ''' replacement articles.
        ''' </summary>
        Public Class ParamsByArticleIDs
            Inherits ArticleListParams

            ReadOnly Property ArticleIDs As List(Of Integer)
            ReadOnly Property Replacements As Boolean = False
            ReadOnly Property ReplacementsByOE As Boolean = False

            Public Sub New(Context As String, Language As Languages,
                           ArticleIDs As List(Of Integer), Replacements As Boolean, Engine As Engine, Preset As ArticleListParams.Presets)
                ' MyClass.New chains to the constructor below, then stores the engine. An engine
                ' of Nothing behaves the same as the shorter constructor.
                MyClass.New(Context, Language, ArticleIDs, Replacements, Preset)
                Me.Engine = Engine
            End Sub
            Public Sub New(Context As String, Language As Languages,
                           ArticleIDs As List(Of Integer), Replacements As Boolean, Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                Me.ArticleIDs = ArticleIDs
                Me.Replacements = Replacements
            End Sub

            Property Engine As Engine = Nothing

        End Class

        ''' <summary>
        ''' Params for an exact article-number search in one brand. When built from an Article with
        ''' a Vehicle, the hits are bound to that vehicle.
        ''' </summary>
        Public Class ParamsByArticleNumber
            Inherits ArticleListParams

            ReadOnly Property Code As String
            ReadOnly Property IDBrand As Integer
            ReadOnly Property Article As Article = Nothing

            Public Sub New(Context As String,
                           Language As Languages, Code As String, IDBrand As Integer, Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                Me.Code = Code
                Me.IDBrand = IDBrand
            End Sub
            Public Sub New(Context As String,
                           Language As Languages, Article As Article, Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                ' Code and IDBrand are copied from the article, so this search looks up the same
                ' number in the same brand while keeping the article for its Vehicle and
                ' ArticleLinkID.
                Me.Article = Article
                Me.Code = Article.Code
                Me.IDBrand = Article.IDBrand
            End Sub

        End Class

        ''' <summary>
        ''' Params for several exact searches, each one a code and brand pair, run as parallel
        ''' actions into one list.
        ''' </summary>
        Public Class ParamsByCodePair
            Inherits ArticleListParams

            ReadOnly Property SearchPairs As New List(Of CodePair)

            Public Sub New(Context As String,
                           Language As Languages, SearchPairs As List(Of CodePair),
                           Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                ' Replaces the default empty list with the caller's list reference, so later
                ' changes the caller makes to that list are seen here.
                Me.SearchPairs = SearchPairs
            End Sub

            Public Class CodePair

                ReadOnly Property Code As String = ""
                ''' <summary>
                ''' -1 is the value used when no brand is given.
                ''' </summary>
                ReadOnly Property IDBrand As Integer = -1

                Public Sub New(Code As String, IDBrand As Integer)
                    Me.Code = Code
                    Me.IDBrand = IDBrand
                End Sub

            End Class

        End Class

        ''' <summary>
        ''' Params for a code search. The longer constructor adds filters by generic article ID,
        ''' brand ID and brand name, where -1 and "" mean no filter.
        ''' </summary>
        Public Class ParamsByCode
            Inherits ArticleListParams

            ReadOnly Property SearchCode As String
            Public ReadOnly Property SearchIDName As Integer = -1
            Public ReadOnly Property SearchIDBrand As Integer = -1
            Public ReadOnly Property SearchBrand As String = ""
            Public ReadOnly Property CodeType As CodeSearchType
            ''' <summary>
            ''' An allow list compared against each hit's brandNo in the online search. Empty means
            ''' all brands.
            ''' </summary>
            Property BrandIDs As New List(Of Long)

            Public Sub New(Context As String, Language As Languages, SearchCode As String, CodeType As Catalogs.TecDOC.CodeSearchType,
                           Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                Me.SearchCode = SearchCode
                Me.CodeType = CodeType
            End Sub
            Public Sub New(Context As String, Language As Languages, SearchCode As String, SearchIDName As Integer,
                           SearchIDBrand As Integer, SearchBrand As String,
                           CodeType As Catalogs.TecDOC.CodeSearchType, Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                Me.SearchCode = SearchCode
                Me.SearchIDName = SearchIDName
                Me.SearchIDBrand = SearchIDBrand
                Me.SearchBrand = SearchBrand
                Me.CodeType = CodeType
            End Sub

        End Class

        ''' <summary>
        ''' Params for a vehicle search. Engine identifies the vehicle, and IDsType says whether IDs
        ''' are assembly groups or generic articles.
        ''' </summary>
        Public Class ParamsByVehicle
            Inherits ArticleListParams

            ReadOnly Property Target As TecDocTargetType
            Public Property IDs As New List(Of Integer)
            Public Property IDsType As IDsType = ArticleList.IDsType.AssemblyGroups
            Public Property BrandIDs As New List(Of Long)

            Public Sub New(Context As String, Language As Ixleza.ElvaLia.Culture.Languages, Engine As Engine,
                           IDs As List(Of Integer), IDsType As IDsType, Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                ' The target type is taken from the engine's manufacturer, so it always agrees
                ' with the engine passed in.
                _Target = Engine.Model.Manufacturer.TargetType
                Me.Engine = Engine
                Me.IDs = IDs
                Me.IDsType = IDsType
            End Sub

            Public Sub New(Context As String, Language As Ixleza.ElvaLia.Culture.Languages, Target As TecDocTargetType, IDManufacturer As Integer,
                           IDModel As Integer, IDEngine As Integer, IDs As List(Of Integer), IDsType As IDsType,
                           Preset As ArticleListParams.Presets)
                MyBase.New(Context, Language, Preset)
                _Target = Target
                ' Builds the Engine, Model and Manufacturer chain from the IDs, with empty names.
                ' This lets code that reads Engine.ID, Model.ID and Manufacturer.ID work the same
                ' as with a full engine object.
                Engine = New Engine(New Catalogs.Vehicles.Model(New Catalogs.Vehicles.Manufacturer(Target, IDManufacturer, ""), IDModel), IDEngine, "")
                Me.IDs = IDs
                Me.IDsType = IDsType
            End Sub

            Property Engine As Engine = Nothing

        End Class

        ''' <summary>
        ''' Chooses how ParamsByVehicle.IDs are read by LoadArticlesByVehicle: one request per
        ''' assembly group, or one request for all generic articles.
        ''' </summary>
        Public Enum IDsType
            AssemblyGroups
            GenericArticles
        End Enum

        ''' <summary>
        ''' Returns Nothing when GetDocument has nothing. The stream is not disposed here, because
        ''' Image.FromStream needs it for the lifetime of the image.
        ''' </summary>
        Public Function GetImage(ID As String) As Drawing.Image
            Dim MS As IO.MemoryStream = GetDocument(ID)
            If MS Is Nothing Then Return Nothing
            Return Drawing.Image.FromStream(MS)
        End Function

        ''' <summary>
        ''' Downloads the "/0" variant of a document by ID, synchronously, from the documents
        ''' address and provider. For the offline source it returns Nothing, and GetImage passes
        ''' that on.
        ''' </summary>
        Public Function GetDocument(ID As String) As IO.MemoryStream
            Dim Result As IO.MemoryStream = Nothing

            Select Case Client.Source
                Case TecDocDataSource.OnLineCloud
                    Using myClient As New System.Net.WebClient
                        Result = New IO.MemoryStream(myClient.DownloadData(Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & ID & "/" & "0"))
                    End Using
                Case TecDocDataSource.OffLine

            End Select

            Return Result
        End Function


    End Class

End Namespace
