' Carries one vehicle match as an XML record, with carId, carName, firstCountry,
' linkingTargetType, manuId and modelId written as unqualified child elements in Order 0 to 5.
' Each of the three Long ids has its own ignored Specified flag, so each id can be present or
' absent independently of the others. The three strings need no flag, because Nothing already
' omits them. A record can therefore arrive with only carId set, while manuId and modelId read 0
' with their flags False.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class vehicleIdsByKeyNumberPlates3Record
        Inherits vehicleIdsByKeyNumberPlates3RecordSrc

        Private carIdField As Long

        ''' <summary>
        ''' Check this before using carId, since a reply that lacks the element leaves carId at 0
        ''' and this flag False.
        ''' </summary>
        Private carIdFieldSpecified As Boolean

        Private carNameField As String

        Private firstCountryField As String

        Private linkingTargetTypeField As String

        ''' <summary>
        ''' Code reading manuId or modelId should test manuIdSpecified or modelIdSpecified rather
        ''' than compare against 0, because 0 is also what an absent element leaves behind.
        ''' </summary>
        Private manuIdField As Long

        Private manuIdFieldSpecified As Boolean

        Private modelIdField As Long

        Private modelIdFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property carId() As Long
            Get
                Return Me.carIdField
            End Get
            Set
                Me.carIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property carIdSpecified() As Boolean
            Get
                Return Me.carIdFieldSpecified
            End Get
            Set
                Me.carIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property carName() As String
            Get
                Return Me.carNameField
            End Get
            Set
                Me.carNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property firstCountry() As String
            Get
                Return Me.firstCountryField
            End Get
            Set
                Me.firstCountryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property linkingTargetType() As String
            Get
                Return Me.linkingTargetTypeField
            End Get
            Set
                Me.linkingTargetTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 4 comes after the string elements, so inserting a new element between existing
        ''' ones means renumbering the later Order values to keep the sequence unique.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property manuId() As Long
            Get
                Return Me.manuIdField
            End Get
            Set
                Me.manuIdField = value
            End Set
        End Property

        ''' <summary>
        ''' The flag is excluded from the XML itself. The serializer finds it through the manuId
        ''' plus Specified name and uses it both when writing and when reading manuId.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property manuIdSpecified() As Boolean
            Get
                Return Me.manuIdFieldSpecified
            End Get
            Set
                Me.manuIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property modelId() As Long
            Get
                Return Me.modelIdField
            End Get
            Set
                Me.modelIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property modelIdSpecified() As Boolean
            Get
                Return Me.modelIdFieldSpecified
            End Get
            Set
                Me.modelIdFieldSpecified = value
            End Set
        End Property
    End Class

End Namespace
