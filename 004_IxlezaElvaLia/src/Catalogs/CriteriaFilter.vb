Imports System.ComponentModel

Namespace Catalogs

    ''' <summary>
    ''' The expandable converter lets a property grid open the filter and show its members in place.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public NotInheritable Class CriteriaFilter

        Inherits SortedList(Of String, Catalogs.CriteriaFilterArticle)

        ''' <summary>
        ''' Brands filter instance.
        ''' </summary>
        ''' <value>Brands collection object.</value>
        ''' <returns>CriteriaFilterArticleBrandList object.</returns>
        Public ReadOnly Property Brands As CriteriaFilterArticleBrandList = New CriteriaFilterArticleBrandList

        ''' <summary>
        ''' Gets or sets Boolean value indicating if the available is active or inactive. If this value is true -> show articles with IsAvailable = True
        ''' </summary>
        ''' <value>Boolean value.</value>
        ''' <returns>Boolean value indicating if the available is active or inactive.</returns>
        ''' <remarks>If this value is true --> show articles with IsAvailable = True.</remarks>
        Public Property AvailableOnly As Boolean = False

        ''' <summary>
        ''' Articles list owner.
        ''' </summary>
        Private Owner As IArticleList

        ''' <summary>
        ''' Only the reference is kept, so every later call reads the owner's current article list.
        ''' </summary>
        Public Sub New(ByRef Owner As IArticleList)
            Me.Owner = Owner
        End Sub

        ''' <summary>
        ''' Gets list of criteria filter article instances.
        ''' </summary>
        ''' <value>List of criteria filter article instances.</value>
        ''' <returns>List of criteria filter article instances.</returns>
        Public ReadOnly Property Items As List(Of CriteriaFilterArticle)
            Get
                ' Each call builds a new list. Adding or removing from it leaves the filter
                ' unchanged, but changes to the items reach the stored criteria.
                Return Me.Values.ToList
            End Get
        End Property

        ''' <summary>
        ''' Uncheck all filters item.
        ''' </summary>
        Public Sub UncheckAllFilters()

            ' Unlike ResetCriteria, this leaves brand Hidden flags, article hidden flags and
            ' counts untouched.
            For Each CriterioArticolo In Items
                CriterioArticolo.Visible = True

                For Each CriterioAttributo In CriterioArticolo.CriteriaAttributes
                    CriterioAttributo.Value.Filtered = False ' Disable filter.
                    For Each CriterioValore In CriterioAttributo.Value.Values
                        CriterioValore.Selected = False
                    Next
                Next
            Next

        End Sub

        ''' <summary>
        ''' Populates criteria list from owner articles.
        ''' </summary>
        Public Sub PopulateCriteria()

            ' Both lists are cleared so the rebuilt criteria and brands reflect only the articles
            ' the owner holds now.
            Me.Clear()

            With Me.Brands
                .Clear()
            End With

            Dim Debug = DateTime.Now

            ' Rebuild criteria filter list.
            Dim CriteriaArticles As New SortedList(Of String, CriteriaFilterArticle)
            For Each CriterioArticolo As IArticle In Me.Owner.Articles
                ' Set brand.
                Me.Brands.Add(CriterioArticolo.BrandName)
                ' Populate criteria.
                Dim CriteriaArticleKey As String = CriteriaFilterArticle.Key(CriterioArticolo.GetUnifiedName)
                ' Names that differ only in letter case share one criterion key, so their articles
                ' merge into one criterion. ArticlesCount records how many there are.
                If Not CriteriaArticles.ContainsKey(CriteriaArticleKey) Then
                    CriteriaArticles.Add(CriteriaArticleKey, New CriteriaFilterArticle(CriterioArticolo.GetUnifiedName))
                    CriteriaArticles.Item(CriteriaArticleKey).ArticlesCount = 1 ' Set articles key count.
                Else
                    CriteriaArticles.Item(CriteriaArticleKey).ArticlesCount += 1 ' Increase articles count.
                End If
                With CriteriaArticles.Item(CriteriaArticleKey)
                    For Each ArticleAttribute As ArticleAttribute In CriterioArticolo.Attributes
                        ' Attributes are merged across all articles of the criterion. The first
                        ' article carrying a key fixes the attribute's name, type, unit and
                        ' interval flag.
                        If Not .CriteriaAttributes.ContainsKey(ArticleAttribute.Key) Then ' Inizialize attribtues list.
                            .CriteriaAttributes.Add(ArticleAttribute.Key, New CriteriaFilterArticleAttribute(ArticleAttribute.Name, ArticleAttribute.Type, ArticleAttribute.UnitName, ArticleAttribute.IsInterval))
                        End If
                        With .CriteriaAttributes.Item(ArticleAttribute.Key)
                            Dim AttributeValue As CriteriaFilterArticleAttributeValue = Nothing
                            Dim __avalue As String = ArticleAttribute.Value
                            Dim __avaluekey As String = ArticleAttribute.ValueKey
                            ' Numeric values are reformatted with two decimals, so 3 becomes
                            ' "3.00" and 0.5 becomes "0.50". The current culture's decimal
                            ' separator is used.
                            If ArticleAttribute.Type = AttributeType.Numeric Then
                                __avalue = ArticleAttribute.Value.ToDouble().ToString("#0.00")
                                __avaluekey = ArticleAttribute.ValueKey.ToDouble().ToString("#0.00")
                            End If
                            ' Values are de-duplicated by the formatted value text. A repeated
                            ' text keeps the key of the first occurrence.
                            If Not CBool(.ContainsValue(__avalue)) Then ' Inizialize attribtues values list.
                                AttributeValue = New CriteriaFilterArticleAttributeValue(__avalue, __avaluekey)
                                .Values.Add(AttributeValue)
                            Else
                                Dim M = .MatchedValue(ArticleAttribute)
                                If M IsNot Nothing Then

                                End If
                            End If
                        End With
                    Next
                End With
            Next

            ' Add unique filter article in list.
            For Each Criterio In CriteriaArticles.Values
                ' Me was cleared above and the temporary list has unique keys, so Add cannot meet
                ' a duplicate here.
                Me.Add(Criterio.Key, Criterio)
            Next

            ' Counts are taken from the articles' current hidden flags, which PopulateCriteria
            ' does not reset.
            Me.CalculateArticleCount()

        End Sub

        ''' <summary>
        ''' Applies criteria by properties hide.
        ''' </summary>
        Public Sub ApplyCriteria()

            For Each Articolo In Owner.Articles

                ' A brand missing from the list always hides the article, for example after
                ' articles were added without a new PopulateCriteria.
                If Not Brands.ContainsKey(CriteriaFilterArticleBrand.Key(Articolo.BrandName)) Then
                    ' It's not possible, it's a brand not in list.
                    Articolo.HiddenByBrand = True
                Else
                    Articolo.HiddenByBrand = Brands.Item(CriteriaFilterArticleBrand.Key(Articolo.BrandName)).Hidden
                End If

                ' Hidden also when the article's name has no criterion or its criterion is not
                ' Visible.
                Articolo.HiddenByCriteria = Not HasMatch(Articolo) ' Se viene nascosto allora è semplicemente non trovato
                ' Each hiding reason has its own flag. Availability hides an article only while
                ' AvailableOnly is set.
                If Not Articolo.IsAvailable And AvailableOnly Then
                    Articolo.HiddenByAvailability = True
                Else
                    Articolo.HiddenByAvailability = False
                End If

            Next

            ' Runs after all flags are set, because the counts read HiddenByBrand and
            ' HiddenByCriteria.
            CalculateArticleCount()

        End Sub

        ''' <summary>
        ''' Gets or sets Boolean value indicating if there is almost one filter applied.
        ''' </summary>
        ''' <value>Boolean value.</value>
        ''' <returns>Boolean value indicating if there is almost one filter applied.</returns>
        Public ReadOnly Property IsAnyFilterApplied As Boolean
            Get

                ' Brand Hidden flags and AvailableOnly are not considered here. An empty list
                ' returns False.
                For Each CriteriaArticle In Items
                    If CriteriaArticle.Visible Then ' If exists one not visible article, this meens that ther is almost one filter applied.
                        For Each CriteriaAttribute In CriteriaArticle.CriteriaAttributes
                            If CriteriaAttribute.Value.Filtered Then Return True
                            For Each Value In CriteriaAttribute.Value.Values
                                If Value.Selected Then Return True
                            Next
                        Next
                    Else
                        Return True
                    End If
                Next

                Return False

            End Get
        End Property

        ''' <summary>
        ''' Resets criteria.
        ''' </summary>
        Public Sub ResetCriteria()

            ' Reset all criteria filter items.
            For Each CriteriaArticle In Me.Values
                ' ResetCriteria clears criteria, brands and article flags. AvailableOnly keeps its
                ' value.
                CriteriaArticle.Visible = True
                For Each CriteriaAttribute In CriteriaArticle.CriteriaAttributes.Values
                    CriteriaAttribute.Filtered = False
                    For Each Value In CriteriaAttribute.Values
                        Value.Selected = False
                    Next
                Next
            Next

            ' Reset brands filters.
            For Each CriteriaBrand In Me.Brands.Values
                CriteriaBrand.Hidden = False
            Next

            ' Reset article properties.
            For Each Articolo In Me.Owner.Articles
                Articolo.HiddenByCriteria = False
                Articolo.HiddenByBrand = False
                Articolo.HiddenByAvailability = False
            Next

            ' Recalculate articles global count.
            CalculateArticleCount()

        End Sub

        ''' <summary>
        ''' Return boolean value indicating if article has criteria match.
        ''' </summary>
        ''' <param name="Article">Article to check.</param>
        ''' <returns>Boolean value.</returns>
        Private Function HasMatch(Article As IArticle) As Boolean

            ' Uses the same key function as PopulateCriteria, so an article finds the criterion
            ' built from its name.
            Dim CriteriaKey = Catalogs.CriteriaFilterArticle.Key(Article.GetUnifiedName)
            If Not Me.ContainsKey(CriteriaKey) Then
                Return False
            Else
                If Not Me(CriteriaKey).Visible Then
                    Return False ' Item not visible.
                Else
                    Return Me(CriteriaKey).HasMatch(Article)
                End If
            End If

        End Function

        ''' <summary>
        ''' Gets or sets last changed attribute instance.
        ''' </summary>
        ''' <value>Last changed attribute instance.</value>
        ''' <returns>Last changed attribute instance.</returns>
        Public Property LastChangedAttribute As Catalogs.CriteriaFilterArticleAttribute = Nothing

        ''' <summary>
        ''' Criterion and value counts include only articles not hidden by brand. Brand counts
        ''' include only articles not hidden by criteria. Each side therefore shows what the other
        ''' filter would leave. Availability is counted nowhere.
        ''' </summary>
        Private Sub CalculateArticleCount()

            ' Reset all criteria Count
            For Each CriteriaArticle In Me.Values
                CriteriaArticle.Count = 0
                For Each CriteriaAttribute In CriteriaArticle.CriteriaAttributes.Values
                    For Each Value In CriteriaAttribute.Values
                        Value.Count = 0
                    Next
                Next
            Next

            For Each Articolo In Me.Owner.Articles
                ' Determine CriteriaKey
                Dim CriteriaKey = Catalogs.CriteriaFilterArticle.Key(Articolo.GetUnifiedName)
                If Me.ContainsKey(CriteriaKey) Then
                    Dim CriteriaArticle = Me.Item(CriteriaKey)

                    ' Screen brand filter.
                    If Not Articolo.HiddenByBrand Then
                        ' Article brand shown.
                        CriteriaArticle.Count += 1 ' Increase criteria value count.
                    End If

                    ' Screen critieria filters.
                    For Each CriteriaAttribute In CriteriaArticle.CriteriaAttributes.Values
                        For Each ArticleAttribute In Articolo.Attributes
                            ' Values are matched by string equality on ValueKey, numeric keys in their two-decimal form.
                            If CriteriaAttribute.Key = ArticleAttribute.Key Then
                                ' Get article attribute.
                                For Each CriteriaValue In CriteriaAttribute.Values
                                    ' Match article attribuet key element with critieria filter value key.
                                    If Not Articolo.HiddenByBrand And (ArticleAttribute.ValueKey.Equals(CriteriaValue.ValueKey) OrElse (ArticleAttribute.Type = AttributeType.Numeric AndAlso ArticleAttribute.ValueKey.ToDouble().ToString("#0.00").Equals(CriteriaValue.ValueKey))) Then
                                        ' Article brand and criteria shown.
                                        CriteriaValue.Count += 1 ' Increase criteria value count.
                                    End If
                                Next
                            End If
                        Next
                    Next

                End If
            Next

            ' Reset all criteria Count
            For Each CriteriaBrand In Me.Brands.Values
                CriteriaBrand.Count = 0
            Next

            ' Calculate effective brand active count (Totale presente compatibili)
            For Each BrandItem In Me.Brands.Values
                ' Runs once over all articles for every brand.
                For Each Articolo In Me.Owner.Articles
                    ' Uses the same brand key function as ApplyCriteria.
                    If BrandItem.Key.Equals(CriteriaFilterArticleBrand.Key(Articolo.BrandName)) Then
                        If Not Articolo.HiddenByCriteria Then
                            BrandItem.Count += 1 ' Increase criteria value count.
                        End If
                    End If
                Next
            Next

        End Sub

#Region "List properties"

#Region "Hide System.Collections.Generic.SortedList(Of Integer, CatalogoCriteriFilr) properties"

        ''' <summary>
        ''' Hide system object property.
        ''' </summary>
        ''' <value>Keys collection.</value>
        ''' <returns>Keys collection.</returns>
        <Browsable(False)>
        Public Shadows ReadOnly Property Keys As IList(Of String)
            Get
                ' Browsable(False) keeps these members out of property grids.
                Return MyBase.Keys
            End Get
        End Property

        ''' <summary>
        ''' Hide system object property.
        ''' </summary>
        ''' <value>Funzionalita collection.</value>
        ''' <returns>Funzionalita collection.</returns>
        <Browsable(False)>
        Public Shadows ReadOnly Property Values As IList(Of CriteriaFilterArticle)
            Get
                Return MyBase.Values
            End Get
        End Property

        ''' <summary>
        ''' Hide system object property.
        ''' </summary>
        ''' <value>Capacity collection.</value>
        ''' <returns>Capacity collection.</returns>
        <Browsable(False)>
        Public Shadows ReadOnly Property Capacity As Integer
            Get
                Return MyBase.Capacity
            End Get
        End Property

        ''' <summary>
        ''' Hide system object property.
        ''' </summary>
        ''' <value>Comparer object.</value>
        ''' <returns>Comparer object.</returns>
        <Browsable(False)>
        Public Shadows ReadOnly Property Comparer As System.Collections.Generic.IComparer(Of String)
            Get
                Return MyBase.Comparer
            End Get
        End Property

#End Region

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Load criteria from string.
        ''' </summary>
        ''' <param name="s">String value.</param>
        Public Sub LoadFromString(s As String)

            ' Entries are separated by "~", written as
            ' "criterionKey|attrKey;value;value|attrKey;...". The first part of each entry names
            ' the criterion, and later parts name an attribute followed by its selected values.
            Dim Articles As List(Of String) = s.NxSplit("~").ToList

            For Each Articolo In Articles

                Dim Caratteristica As Catalogs.CriteriaFilterArticle = Nothing

                For Each part In Articolo.NxSplit("|")

                    If Caratteristica Is Nothing Then
                        ' This overload does not hide unlisted criteria first, so it adds to the
                        ' current selection.
                        Caratteristica = Items.Find(Function(x) x.Key = part)
                        If Caratteristica Is Nothing Then Exit For
                        Caratteristica.Visible = True
                    Else
                        Dim attributi As List(Of String) = part.NxSplit(";").ToList
                        Dim Attributo = Caratteristica.CriteriaAttributes.FirstOrDefault(Function(x) x.Key = attributi(0))
                        If Attributo.Value Is Nothing Then Continue For
                        ' An attribute listed with no values is still marked Filtered.
                        Attributo.Value.Filtered = True
                        For ia As Integer = 1 To attributi.Count - 1
                            ' Numeric values are compared as numbers, so "3" and "3.00" select the
                            ' same value. Other values are compared by their hash.
                            Dim Valore As CriteriaFilterArticleAttributeValue = Nothing
                            If Attributo.Value.Type = AttributeType.Numeric Then
                                Valore = Attributo.Value.Values.Find(Function(x) x.ValueKey.ToDouble() = attributi(ia).ToDouble())
                            Else
                                Valore = Attributo.Value.Values.Find(Function(x) x.ValueKeyHash = CDbl(attributi(ia)))
                            End If
                            If Valore IsNot Nothing Then Valore.Selected = True
                        Next
                    End If
                Next

            Next

        End Sub

        ''' <summary>
        ''' Loads criteria string and brands string.
        ''' </summary>
        ''' <param name="criteriaInline">Criteria string value.</param>
        ''' <param name="brandsInline">Brands string value.</param>
        Public Sub LoadFromString(ByVal criteriaInline As String, ByVal brandsInline As String)

            ' Neither overload applies the loaded selection. ApplyCriteria must run afterwards to
            ' update the articles.
            Dim saveValues As List(Of String) = criteriaInline.NxSplit("~").ToList
            If saveValues.Count > 0 Then ' Inizializza filtri

                ' Uncheck all filters before load.
                For Each Criteria In Items
                    ' When entries exist, every criterion is hidden first, so only the listed
                    ' criteria become visible again.
                    Criteria.Visible = False
                Next

                ' Load criteria.
                For Each sg In saveValues
                    Dim crIter As CriteriaFilterArticle = Nothing
                    Dim cArray As String() = sg.NxSplit("|")
                    crIter = Items.FirstOrDefault(Function(x) x.Key = cArray(0))
                    If crIter IsNot Nothing Then ' Some data missing (XmlParamsName may have been changed).
                        crIter.Visible = True
                        ' The first part is the criterion key already used for the lookup above.
                        Dim first As Boolean = True
                        For Each sv In sg.NxSplit("|")
                            If first Then
                                first = False
                            Else
                                Dim vArray As List(Of String) = sv.NxSplit(";").ToList
                                Dim aIter As KeyValuePair(Of String, CriteriaFilterArticleAttribute) = crIter.CriteriaAttributes.FirstOrDefault(Function(x) x.Key = vArray(0))
                                If aIter.Value Is Nothing Then Continue For
                                aIter.Value.Filtered = True
                                For i As Integer = 1 To vArray.Count - 1
                                    Dim vIter As CriteriaFilterArticleAttributeValue = Nothing
                                    If aIter.Value.Type = AttributeType.Numeric Then
                                        vIter = aIter.Value.Values.Find(Function(x) x.ValueKey.ToDouble() = vArray(i).ToDouble())
                                    Else
                                        vIter = aIter.Value.Values.Find(Function(x) x.ValueKeyHash = CType(vArray(i), Double))
                                    End If
                                    If vIter IsNot Nothing Then vIter.Selected = True
                                Next
                            End If
                        Next
                    End If
                Next
            End If

            ' Empty entries are dropped. When no brand entry remains, the brands keep their
            ' current Hidden flags.
            Dim brandsSave As List(Of String) = brandsInline.NxSplit("~", StringSplitOptions.RemoveEmptyEntries).ToList
            If brandsSave.Count > 0 Then
                ' Load brands.
                For Each bIter In Brands.Values
                    ' Brands are saved as the text of their ValueKeyHash. Listed brands are shown
                    ' and all others are hidden.
                    If brandsSave.Contains(CStr(bIter.ValueKeyHash)) Then
                        bIter.Hidden = False
                    Else
                        bIter.Hidden = True
                    End If
                Next
            End If

        End Sub

#End Region

    End Class
End Namespace
