Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    ''' <summary>
    ''' Reply row describing a generic article. Four of its six elements are strings with no flag,
    ''' so only genericArticleId and searchTreeNodeId can report whether they were sent.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class genericArticlesRecord
        Inherits genericArticlesRecordSrc

        Private assemblyGroupField As String

        ''' <summary>
        ''' designation is a String with no flag: it stays Nothing when the reply leaves the element
        ''' out, and XmlSerializer does not write a Nothing string, so Nothing serves as "absent".
        ''' </summary>
        Private designationField As String

        ''' <summary>
        ''' Starts at 0 and keeps that value until it is set or read. Whether a 0 was actually sent
        ''' is known only from genericArticleIdFieldSpecified.
        ''' </summary>
        Private genericArticleIdField As Long

        Private genericArticleIdFieldSpecified As Boolean

        Private masterDesignationField As String

        Private searchTreeNodeIdField As Long

        Private searchTreeNodeIdFieldSpecified As Boolean

        Private usageDesignationField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property assemblyGroup() As String
            Get
                Return Me.assemblyGroupField
            End Get
            Set
                Me.assemblyGroupField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property designation() As String
            Get
                Return Me.designationField
            End Get
            Set
                Me.designationField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property genericArticleId() As Long
            Get
                Return Me.genericArticleIdField
            End Get
            Set
                ' Assigning an id here leaves genericArticleIdSpecified unchanged, so a row built
                ' in code writes no id until the flag is also set.
                Me.genericArticleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Set this True together with genericArticleId, or the id is not written. On read it is
        ''' True only if the element arrived.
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
        ''' masterDesignation sits at Order 3, between the two flagged ids, so the string and Long
        ''' elements alternate in the written sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property masterDesignation() As String
            Get
                Return Me.masterDesignationField
            End Get
            Set
                Me.masterDesignationField = value
            End Set
        End Property

        ''' <summary>
        ''' The value 0 with searchTreeNodeIdSpecified False means no node was given, not node 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property searchTreeNodeId() As Long
            Get
                Return Me.searchTreeNodeIdField
            End Get
            Set
                ' Writing the value does not touch searchTreeNodeIdSpecified. While the flag is
                ' False the serializer skips this element whatever value is stored here.
                Me.searchTreeNodeIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer links it to
        ''' searchTreeNodeId by the Specified suffix and sets it True on read only when that element
        ''' is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property searchTreeNodeIdSpecified() As Boolean
            Get
                Return Me.searchTreeNodeIdFieldSpecified
            End Get
            Set
                Me.searchTreeNodeIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 5 makes usageDesignation the last element written for this class. Like the other
        ''' strings, it is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property usageDesignation() As String
            Get
                Return Me.usageDesignationField
            End Get
            Set
                Me.usageDesignationField = value
            End Set
        End Property
    End Class

End Namespace
