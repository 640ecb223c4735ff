Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    ''' <summary>
    ''' Reply row for a linked article. articleId, articleLinkId and genericArticleId are separate
    ''' ids, each with its own Specified flag. articleNo and the two names are plain strings.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class linkedArticlesRecord
        Inherits linkedArticlesRecordSrc

        ''' <summary>
        ''' This is the first element at Order 0, ahead of articleId. Moving it changes the element
        ''' sequence of the row.
        ''' </summary>
        Private articleAddNameField As String

        ''' <summary>
        ''' Defaults to 0. A 0 with articleIdFieldSpecified False means the element did not arrive,
        ''' not that the article id is 0.
        ''' </summary>
        Private articleIdField As Long

        Private articleIdFieldSpecified As Boolean

        ''' <summary>
        ''' Third id in the row. Its flag is independent of the other two, and no flag here is
        ''' derived from another.
        ''' </summary>
        Private articleLinkIdField As Long

        Private articleLinkIdFieldSpecified As Boolean

        ''' <summary>
        ''' articleNo is a String, unlike the three Long ids, so its text is kept exactly as sent,
        ''' including leading zeros or letters, and Nothing means it was absent.
        ''' </summary>
        Private articleNoField As String

        Private genericArticleIdField As Long

        Private genericArticleIdFieldSpecified As Boolean

        Private genericArticleNameField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property articleAddName() As String
            Get
                Return Me.articleAddNameField
            End Get
            Set
                Me.articleAddNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places articleId directly after articleAddName. The Specified suffix ties
        ''' articleIdSpecified to this property for both reading and writing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property articleId() As Long
            Get
                Return Me.articleIdField
            End Get
            Set
                Me.articleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML. The serializer checks it before writing
        ''' articleId and sets it True while reading only if the element was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property articleIdSpecified() As Boolean
            Get
                Return Me.articleIdFieldSpecified
            End Get
            Set
                Me.articleIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property articleLinkId() As Long
            Get
                Return Me.articleLinkIdField
            End Get
            Set
                ' Setting a link id does not set articleLinkIdSpecified, so both must be assigned
                ' for the id to be sent.
                Me.articleLinkIdField = value
            End Set
        End Property

        ''' <summary>
        ''' articleLinkId can arrive while articleId does not, so check each flag on its own.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property articleLinkIdSpecified() As Boolean
            Get
                Return Me.articleLinkIdFieldSpecified
            End Get
            Set
                Me.articleLinkIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property articleNo() As String
            Get
                Return Me.articleNoField
            End Get
            Set
                Me.articleNoField = value
            End Set
        End Property

        ''' <summary>
        ''' The name and flag pattern match genericArticlesRecord.genericArticleId, but here the
        ''' element sits at Order 4, after articleNo.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property genericArticleId() As Long
            Get
                Return Me.genericArticleIdField
            End Get
            Set
                Me.genericArticleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' On a row created in code this flag starts False, like the other two. So all three ids
        ''' are omitted on write until each flag is set to True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property genericArticleIdSpecified() As Boolean
            Get
                Return Me.genericArticleIdFieldSpecified
            End Get
            Set
                Me.genericArticleIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 5 makes genericArticleName the last element. It has no flag, so Nothing both
        ''' leaves it out on write and marks it as absent on read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property genericArticleName() As String
            Get
                Return Me.genericArticleNameField
            End Get
            Set
                Me.genericArticleNameField = value
            End Set
        End Property
    End Class

End Namespace
