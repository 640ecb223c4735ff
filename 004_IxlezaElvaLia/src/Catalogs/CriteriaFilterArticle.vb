' Groups articles that share a normalized name under one key and decides whether an article passes
' the filters set on that group's attributes. A group with no filtered attribute accepts every
' article; otherwise every filtered attribute must match at least one of the article's attributes
' with the same key.
Imports System.ComponentModel

Namespace Catalogs

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public NotInheritable Class CriteriaFilterArticle
        Implements ICloneable

        Public Property ArticlesCount As Integer = 0
        ''' <summary>
        ''' Number of this group's articles not hidden by brand; CriteriaFilter zeroes and recounts
        ''' it, while ArticlesCount counts all articles when the criteria are populated.
        ''' </summary>
        Public Property Count As Integer = 0


        Public Shared ReadOnly Property Key(Name As String) As String
            Get
                ' Upper-casing with the invariant culture makes names that differ only in letter
                ' case share one key.
                Return Name.NxNormalize(False).ToUpperInvariant()
            End Get
        End Property

        Public ReadOnly Property Key As String = ""
        Public ReadOnly Property Name As String = ""
        Public ReadOnly Property CriteriaAttributes As New SortedList(Of String, CriteriaFilterArticleAttribute)
        Public Property Visible As Boolean = True

        Public Sub New(Name As String)
            Me.Key = CriteriaFilterArticle.Key(Name)
            Me.Name = Name
        End Sub

#Region "Intrinsic Properties"

        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Only the name is carried over, so the clone starts with no attributes, zero counts
            ' and Visible set to True.
            Return New CriteriaFilterArticle(Name)
        End Function

#Region "Criteria Article"

        Public ReadOnly Property HasCriteriaToFilter As Boolean
            Get

                If CriteriaAttributes.Count = 0 Then Return False

                For Each CriteriaAttribute In CriteriaAttributes.Values
                    If Not CriteriaAttribute.IsEmpty Then Return True
                Next

                Return False

            End Get
        End Property

#End Region

#End Region

#Region "Aggregate Methods"

        Private Function HasFilterdAttributes() As Boolean

            For Each CriteriaAttribute In CriteriaAttributes.Values
                If CriteriaAttribute.Filtered Then Return True
            Next
            Return False

        End Function

        ''' <summary>
        ''' Filtered attributes are combined with AND, and article attributes with the same key with
        ''' OR: with Color and Size filtered, an article with one matching Color out of two and a
        ''' matching Size passes, while one with no Size attribute fails.
        ''' </summary>
        Friend Function HasMatch(Article As IArticle) As Boolean

            ' Return True when no criteria attribute is active.
            If Not HasFilterdAttributes() Then Return True

            ' Screen list of attributes.
            For Each CriteriaAttribute In CriteriaAttributes.Values
                If CriteriaAttribute.Filtered Then
                    ' Screen article attribute.
                    Dim Attributes As New List(Of ArticleAttribute)
                    For Each __attributo As ArticleAttribute In Article.Attributes
                        If __attributo.Key = CriteriaAttribute.Key Then
                            Attributes.Add(__attributo)
                        End If
                    Next
                    If Attributes.Count > 0 Then
                        If Not HasMatchInOneOfAttributes(Attributes, CriteriaAttribute) Then Return False
                    Else
                        Return False
                    End If
                End If
            Next

            Return True

        End Function

        Private Function HasMatchInOneOfAttributes(Attributes As List(Of ArticleAttribute), CriteriaArticleAttribute As CriteriaFilterArticleAttribute) As Boolean

            For Each Attribute In Attributes
                If CriteriaArticleAttribute.HasMatch(Attribute) Then Return True
            Next

            Return False

        End Function

#End Region

    End Class
End Namespace
