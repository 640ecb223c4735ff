' Carries a brand id and name as one XML record in the type's namespace, with brandId written
' first and brandName second. brandId is emitted only when brandIdSpecified is True, and a
' brandName of Nothing is left out.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class linkedBrandsRecord
        Inherits linkedBrandsRecordSrc

        Private brandIdField As Long

        Private brandIdFieldSpecified As Boolean

        Private brandNameField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property brandId() As Long
            Get
                Return Me.brandIdField
            End Get
            Set
                Me.brandIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting brandId = 7 alone writes no element, because brandIdSpecified must also be True.
        ''' On reading, the flag becomes True only if the element was present, so a 0 with the flag
        ''' False means the element was missing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property brandIdSpecified() As Boolean
            Get
                Return Me.brandIdFieldSpecified
            End Get
            Set
                Me.brandIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property brandName() As String
            Get
                Return Me.brandNameField
            End Get
            Set
                Me.brandNameField = value
            End Set
        End Property
    End Class

End Namespace
