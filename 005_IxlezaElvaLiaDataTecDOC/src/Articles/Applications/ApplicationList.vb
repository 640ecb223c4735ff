' Collects the vehicles and engines an article is linked to and stores each one as an Application
' keyed by its EngineID. Client.Source decides whether the data comes from the online SOAP service
' or the offline SQL database. Online, ProcessInternal goes through each target type, then each
' manufacturer of that type, and gathers that manufacturer's link pairs. It then hands pieces of
' those pairs to LoadApplicationDetails through AddAction and calls RunActions before moving to
' the next manufacturer. Offline, one SQL query returns every linked vehicle type with names in
' the requested language.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Common

Namespace Articles.Applications

    Public Class ApplicationList
        Inherits TecDocItemsList(Of Application, ApplicationList.Params)

        Public Sub New(Options As Params)
            MyBase.New(Options)
        End Sub

        Protected Overloads Overrides Sub ProcessInternal()

            Try

                ' This is the size handed to NxDivide when it cuts one manufacturer's link pairs
                ' into pieces. Each piece becomes one by-IDs request in LoadApplicationDetails.
                Dim PrefetchItems As Int32 = 25
                Dim Targets As New List(Of TecDocTargetType)

                ' Vehicles are queried before engines. LoadApplicationDetails skips car IDs
                ' already in the list, so an ID stored during the vehicles pass is not replaced by
                ' an engines record.
                Targets.Add(TecDocTargetType.vehicles)
                Targets.Add(TecDocTargetType.engines)

                Select Case Client.Source

                    Case TecDocDataSource.OnLineCloud

                        For Each Target In Targets

                            ' The first call returns the manufacturers that have linkages of this
                            ' target type for the article in the configured country. Each brand's
                            ' manuId then drives the second call.
                            Dim Request = New Proxy.articleLinkedAllLinkingTargetManufacturerRequest
                            Dim Response = New Proxy.articleLinkedAllLinkingTargetManufacturerResponse

                            Request.provider = Client.SOAPProvider
                            Request.articleCountry = Client.SOAPCountry.ToString
                            Request.linkingTargetType = Target.ToString
                            Request.articleId = Options.IDArticle
                            Response = Client.SOAP.getArticleLinkedAllLinkingTargetManufacturer(Request)

                            For Each Brand In Response.data

                                Dim Request2 = New Proxy.articleLinkedAllLinkingTarget3Request
                                Dim Response2 = New Proxy.articleLinkedAllLinkingTarget3Response

                                Request2.provider = Client.SOAPProvider
                                Request2.lang = Options.Language.ToString
                                Request2.articleCountry = Client.SOAPCountry.ToString
                                Request2.articleId = Options.IDArticle
                                Request2.linkingTargetType = Target.ToString
                                ' Restricts the linkage list to this one manufacturer.
                                Request2.linkingTargetManuId = Brand.manuId

                                Response2 = Client.SOAP.getArticleLinkedAllLinkingTarget3(Request2)

                                ' Every record's articleLinkages are flattened into
                                ' articleLinkId/linkingTargetId pairs, which is the form the
                                ' by-IDs request takes.
                                Dim Pairs As New List(Of Proxy.linkedArticlePair)

                                For Each record In Response2.data
                                    For Each Item As Proxy.articleLinkagesRecord In record.articleLinkages
                                        Dim Pair As New Proxy.linkedArticlePair
                                        Pair.articleLinkId = Item.articleLinkId
                                        Pair.linkingTargetId = Item.linkingTargetId
                                        Pairs.Add(Pair)
                                    Next
                                Next

                                ' Each piece NxDivide yields is a list of pairs. The lambda
                                ' captures this iteration's piece and target, so each queued
                                ' action requests its own pairs.
                                For Each Tuple In Pairs.NxDivide(PrefetchItems)
                                    AddAction(Sub() LoadApplicationDetails(Tuple, Target), "LoadApplicationDetails")
                                Next

                                ' RunActions is called once per manufacturer, after all of that
                                ' manufacturer's pieces are queued.
                                RunActions()
                            Next
                        Next

                    Case TecDocDataSource.OffLine

                        ' The offline path runs one query with no batching. The target type list
                        ' above is not used here; the type comes from the model's pkw flag
                        ' instead.
                        Using Command As New SQLCommand(Client.SQLConnection)

                            Dim SQL As New SQLQuery
                            With SQL
                                .Append("DECLARE        @IDLanguage int ")
                                ' Resolves the ISO code to the language number. An unknown code
                                ' gives -1, which matches no description row, so the three name
                                ' columns fall back to an empty string.
                                .Append("SET            @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Options.Language.ToString & "'),-1)  ")
                                .Append("SELECT         isnull(Manu.HerNr,-1)           as ManuID       ").Comma
                                .Append("               isnull(t1.Bez,'')               as ManuName     ").Comma
                                .Append("               isnull(Models.KModNr,-1)        As ModelID      ").Comma
                                .Append("               isnull(t2.Bez,'')               as ModelName    ").Comma
                                .Append("               isnull(VehicleTypes.KTypNr,-1)  as EngineID     ").Comma
                                .Append("               isnull(t3.Bez,'')               as EngineName   ").Comma
                                .Append("               VehicleTypes.Bjvon              as YearFrom     ").Comma
                                .Append("               VehicleTypes.Bjbis              as YearTo       ").Comma
                                .Append("               isnull(VehicleTypes.KW,-1)      as KW           ").Comma
                                .Append("               isnull(VehicleTypes.PS,-1)      as PS           ").Comma
                                .Append("               isnull(models.pkw,-1)           as pkw          ").Comma
                                .Append("               isnull(models.nkw,-1)           as nkw          ")
                                .Append("FROM           [120_VehicleTypes] VehicleTypes with (nolock) ")
                                .Append("               JOIN ")
                                .Append("               (")
                                ' This subquery returns the distinct VknZielNr values reached from
                                ' [200_ArticleTable] rows whose ID_Pomocne equals IDArticle. GROUP
                                ' BY removes repeats, so each vehicle type joins only once.
                                .Append("               SELECT      ast.VknZielNr  ")
                                .Append("               FROM        [200_ArticleTable] a with (nolock) ")
                                .Append("                           LEFT JOIN ")
                                .Append("                           [400_ArticleSearchTreeAllocation] ast with (nolock) ON a.ArtNr =ast.ArtNr And a.DLNr =ast.DLNr  ")
                                .Append("               WHERE       a.ID_Pomocne=" & Options.IDArticle & " ")
                                .Append("               GROUP BY    ast.VknZielNr")
                                .Append("               ) VknZielNrs On VehicleTypes.KTypNr =VknZielNrs.VknZielNr ")
                                .Append("               JOIN")
                                ' The inner join drops vehicle types that have no model row. The
                                ' manufacturer and description tables are left joins, so a missing
                                ' row yields -1 or an empty string through isnull.
                                .Append("               [110_VehicleModelSeries] Models With (nolock) ON VehicleTypes.KModNr =Models.KModNr ")
                                .Append("               LEFT JOIN")
                                .Append("               [100_Manufacturer] Manu With (nolock) ON Manu.HerNr =Models.HerNr  ")
                                .Append("               LEFT JOIN")
                                .Append("               [012_CountryAndLanguageDependentDescriptions] t1 On t1.LBezNr =Manu.LBezNr And t1.SprachNr =@IDLanguage ")
                                .Append("               LEFT JOIN")
                                .Append("               [012_CountryAndLanguageDependentDescriptions] t2 On t2.LBezNr =Models.LBezNr And t2.SprachNr =@IDLanguage ")
                                .Append("               LEFT JOIN")
                                .Append("               [012_CountryAndLanguageDependentDescriptions] t3 On t3.LBezNr =VehicleTypes.LBezNr And t3.SprachNr =@IDLanguage ")
                                ' Rows are sorted by manufacturer, model and type names, then by
                                ' start year, and are added in that order.
                                .Append("ORDER BY       t1.Bez, t2.Bez, t3.bez, VehicleTypes.Bjvon ")
                            End With

                            Command.CommandText = SQL.Text

                            While Command.Read

                                Dim Item As New Application
                                With Item
                                    ' TypeID is always the vehicles value here; the vehicle/engine
                                    ' distinction goes into TargetType further down.
                                    .TypeID = TecDocTargetType.vehicles
                                    .ManuID = Command.ReadInt32("ManuID", -1)
                                    .ModelID = Command.ReadInt32("ModelID", -1)
                                    .EngineID = Command.ReadInt32("EngineID", -1)
                                    ' TypeName and EngineName both read the EngineName column,
                                    ' just as the online path fills both from carDesc.
                                    .TypeName = Command.ReadString("EngineName")
                                    .ManuName = Command.ReadString("ManuName")
                                    .ModelName = Command.ReadString("ModelName")
                                    .EngineName = Command.ReadString("EngineName")
                                    ' A null KW or PS arrives as -1 from isnull, not as 0.
                                    .PowerKw = Command.ReadInt32("KW")
                                    .PowerHP = Command.ReadInt32("PS")
                                    ' The integer year is turned into a string and passed to
                                    ' Utils.ReformatContructionDate.
                                    .YearFrom = Utils.ReformatContructionDate(CStr(If(Command.ReadInt32("YearFrom") = 0, 0, Command.ReadInt32("YearFrom"))))
                                    .YearTo = Utils.ReformatContructionDate(CStr(If(Command.ReadInt32("YearTo") = 0, 0, Command.ReadInt32("YearTo"))))
                                    ' A pkw value of 1 marks a vehicle. A value of 0, or -1 when
                                    ' the column is null, makes the entry an engine.
                                    .TargetType = If(Command.ReadInt32("pkw") = 1, TecDocTargetType.vehicles, TecDocTargetType.engines)
                                End With
                                ' Entries are keyed by EngineID, which holds the vehicle type's
                                ' KTypNr.
                                Me.TryAdd(Item.EngineID, Item)

                            End While
                        End Using

                End Select

            Catch ex As Exception

                Throw ex
            End Try

        End Sub


        ''' <summary>
        ''' Sends one by-IDs request for a piece of link pairs and turns each linked vehicle in the
        ''' reply into an Application tagged with the given target type. It runs once for each piece
        ''' ProcessInternal queues. It reads Options and Client and writes only to this list.
        ''' </summary>
        Private Sub LoadApplicationDetails(Pairs As List(Of Proxy.linkedArticlePair), Target As TecDocTargetType)

            Dim Request = New Proxy.articleLinkedAllLinkingTargetsByIds3Request
            Dim Response = New Proxy.articleLinkedAllLinkingTargetsByIds3Response

            Request.provider = Client.SOAPProvider
            Request.lang = Options.Language.ToString
            Request.articleCountry = Client.SOAPCountry.ToString
            Request.linkingTargetType = Target.ToString
            Request.articleId = Options.IDArticle
            ' The whole piece goes into one request, so PrefetchItems sets how many pairs each
            ' request carries.
            Request.linkedArticlePairs = Pairs.ToArray
            Response = Client.SOAP.getArticleLinkedAllLinkingTargetsByIds3(Request)

            For Each item As Proxy.articleLinkedAllLinkingTargetsByIds3Record In Response.data
                ' Both target types are read from linkedVehicles.
                For Each brand In item.linkedVehicles

                    Dim RItem As New Application
                    With RItem
                        .TypeID = TecDocTargetType.vehicles
                        .ManuID = CInt(brand.manuId)
                        .ModelID = CInt(brand.modelId)
                        .EngineID = CInt(brand.carId)
                        .TypeName = brand.carDesc
                        .ManuName = brand.manuDesc
                        .ModelName = brand.modelDesc
                        .EngineName = brand.carDesc
                        ' Only the lower bound of each power range is kept.
                        .PowerKw = brand.powerKwFrom
                        .PowerHP = brand.powerHpFrom
                        .YearFrom = Utils.ReformatContructionDate(CStr(brand.yearOfConstructionFrom))
                        .YearTo = Utils.ReformatContructionDate(CStr(brand.yearOfConstructionTo))
                        ' TargetType comes from the queried type, while TypeID stays the vehicles
                        ' value for both types.
                        .TargetType = Target
                    End With

                    ' The first record for a car ID wins. Later duplicates from other pieces,
                    ' other brands or the engines pass are dropped.
                    If Not Me.ContainsKey(CInt(brand.carId)) Then
                        Me.TryAdd(RItem.EngineID, RItem)
                    End If

                Next
            Next

        End Sub

#Region " Support "

        ''' <summary>
        ''' Holds the request options: the context and language handled by ParamsBase, plus the
        ''' article ID. A value of -1 marks an unset article.
        ''' </summary>
        Public Class Params
            Inherits ParamsBase

            Public Property IDArticle As Integer = -1

            Public Sub New(Context As String, Language As Languages, IDArticle As Integer)
                MyBase.New(Context, Language)
                Me.IDArticle = IDArticle
            End Sub

        End Class

#End Region

    End Class

End Namespace
