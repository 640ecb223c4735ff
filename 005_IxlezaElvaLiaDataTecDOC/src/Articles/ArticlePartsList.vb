' Loads the parts list of one article from the online source and fills the list with one Article
' per part, keyed by article ID, then gathers the picture documents with part coordinates into
' CsGraphics. Construction goes through ArticlePartsListParams, which carries the parent article
' and applies the detail preset, and ProcessCustom reads that article's ID and link ID from
' Options. For each response record, parts are added first and their details are loaded next in
' batched actions. Picture coordinates are built only after that, because their text reads each
' part's attributes.
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Data.TecDOC.Proxy
Imports Ixleza.ElvaLia.Culture

Namespace Articles

    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid expand the list's properties in place.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class ArticlePartsList
        Inherits ArticleList

        ''' <summary>
        ''' Filled by ProcessCustom with one CSImage per picture document in the response, each
        ''' holding the marked areas of the parts drawn on it.
        ''' </summary>
        Public ReadOnly Property CsGraphics As New ArticlePartsListCSG

        Public Sub New(Context As String, Language As Languages, Article As Article)
            ' Wraps the arguments in parameters that use the detail preset.
            Me.New(New ArticlePartsListParams(Context, Language, Article))
        End Sub

        Public Sub New(Params As ArticlePartsListParams)
            MyBase.New(Params)
        End Sub

        Public Class ArticlePartsListParams
            Inherits ArticleListParams
            ''' <summary>
            ''' The parent article whose parts are requested; ProcessCustom reads its ID and
            ''' ArticleLinkID, so it must not be Nothing.
            ''' </summary>
            Public ReadOnly Property Article As Article = Nothing
            Public Sub New(Context As String, Language As Languages, Article As Article)
                MyBase.New(Context, Language, Presets.detail)
                _Article = Article
            End Sub
            ''' <summary>
            ''' Takes only Context and Language from Params; its flags are not copied, and the
            ''' detail preset is applied instead.
            ''' </summary>
            Public Sub New(Params As ArticleListParams, Article As Article)
                MyBase.New(Params.Context, Params.Language, Presets.detail)
                _Article = Article
            End Sub
        End Class

        Protected Overrides Function ProcessCustom() As Boolean

            ' Narrows Options to the parts-list parameters so that Article can be read.
            Dim mySettings As ArticlePartsListParams = Options

            Try


                Select Case Client.Source

                    Case TecDocDataSource.OnLineCloud

                        Dim myPartsList As articlePartListResponse
                        Dim myRecords As articlePartListRecord()


                        myPartsList = Client.SOAP.getArticlePartList(New articlePartListRequest With {
                                                                     .provider = Client.SOAPProvider,
                                                                     .lang = Options.Language.ToString,
                                                                     .articleCountry = Client.SOAPCountry.ToString,
                                                                     .articleId = mySettings.Article.ID,
                                                                     .articleLinkId = mySettings.Article.ArticleLinkID})

                        'parts list response status
                        If myPartsList.status = 200 Then

                            ' Only a status of 200 gets here; any other status leaves the list
                            ' empty, and the function still returns True.
                            myRecords = myPartsList.data
                            For Each myRecord In myRecords

                                For Each myPart In myRecord.partlistInfo
                                    ' Each entry of partlistInfo becomes an Article built from its
                                    ' partlistDetails fields and is added under its ID.
                                    Dim myArticle As New Article(Me, myPart.partlistDetails.partArticleId,
                                                             myPart.partlistDetails.articleState,
                                                             myPart.partlistDetails.brandNo,
                                                             myPart.partlistDetails.articleNo,
                                                             myPart.partlistDetails.articleName,
                                                             myPart.partlistDetails.brandName,
                                                             myPart.partlistDetails.genericArticleId,
                                                             "",
                                                             Ixleza.ElvaLia.Catalogs.TecDOC.CodeSearchType.Unknown)
                                    TryAdd(myArticle.ID, myArticle)
                                Next

                                ' Splits all keys added so far, from this record and earlier ones,
                                ' with NxDivide(25) and queues one LoadDetails action per group;
                                ' RunActions executes the queue before the picture code below
                                ' reads attributes.
                                For Each myLoadBy As List(Of Integer?) In Keys.ToList.NullableList.NxDivide(25)
                                    AddAction(New Action(Sub() LoadDetails(myLoadBy)), "LoadDetails")
                                Next
                                RunActions()

                                '------------------------
                                'Process Picture Parts
                                '------------------------

                                If myRecord.csgDocumentData IsNot Nothing Then
                                    For Each myPicture In myRecord.csgDocumentData
                                        ' Creates one CSImage per picture document, with the image
                                        ' fetched by the document's ID.
                                        Dim myCsgImage As New CSImage(GetImage(myPicture.articleDoc.docId))
                                        For Each myCoordinate In myPicture.coSeq
                                            ' Looks up the part by the coordinate's
                                            ' partArticleLinkId; the part's code and name become
                                            ' the caption of the area.
                                            Dim myArticle As Article = Me(myCoordinate.partArticleLinkId)
                                            Dim myArticleDesc As String = myArticle.Code & " " & myArticle.Name
                                            Dim myAttributes As String = ""
                                            ' Builds one line per attribute: for example, Name
                                            ' Length, Value 120 and UnitName mm give "Length: 120
                                            ' mm" followed by a line break.
                                            For Each myAttribute In myArticle.Attributes
                                                myAttributes &= myAttribute.Name & ": " & myAttribute.Value & " " & myAttribute.UnitName & vbNewLine
                                            Next
                                            myCsgImage.Coordinates.Add(New CSImageCoordinate(myCoordinate.partArticleLinkId, myArticleDesc, myAttributes,
                                                myCoordinate.type, myCoordinate.x1Value, myCoordinate.y1Value, myCoordinate.x2Value, myCoordinate.y2Value))

                                        Next

                                        CsGraphics.Add(myCsgImage)

                                    Next
                                End If

                            Next
                        End If

                    Case TecDocDataSource.OffLine
                End Select


            Catch ex As Exception
                Throw
            End Try
            Return True

        End Function

    End Class

    ''' <summary>
    ''' A plain List of CSImage that the expandable converter lets a property grid open; it is the
    ''' type of CsGraphics.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class ArticlePartsListCSG
        Inherits List(Of CSImage)
    End Class

End Namespace
