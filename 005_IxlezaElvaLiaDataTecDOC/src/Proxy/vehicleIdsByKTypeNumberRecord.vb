Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    ''' <summary>
    ''' Reply row for a lookup by type number. The three number fields are Integer, not Long like
    ''' carId, so a value outside the Int32 range fails to deserialize.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class vehicleIdsByKTypeNumberRecord
        Inherits vehicleIdsByKTypeNumberRecordSrc

        ''' <summary>
        ''' Defaults to 0. Together with carIdFieldSpecified it separates a missing carId from a
        ''' carId that was sent as 0.
        ''' </summary>
        Private carIdField As Long

        Private carIdFieldSpecified As Boolean

        ''' <summary>
        ''' carName and firstCountry have no flags. When either element is absent, its property
        ''' reads as Nothing.
        ''' </summary>
        Private carNameField As String

        Private firstCountryField As String

        Private kTypeNumberField As Integer

        Private kTypeNumberFieldSpecified As Boolean

        Private nTypeNumberField As Integer

        Private nTypeNumberFieldSpecified As Boolean

        Private rmiTypeIdField As Integer

        Private rmiTypeIdFieldSpecified As Boolean

        ''' <summary>
        ''' Order 0 makes carId the first element of this class. Unqualified form writes it without
        ''' the type's namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property carId() As Long
            Get
                Return Me.carIdField
            End Get
            Set
                Me.carIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore hides the flag from the XML. The serializer binds it to carId through the
        ''' Specified suffix.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property carIdSpecified() As Boolean
            Get
                Return Me.carIdFieldSpecified
            End Get
            Set
                ' Assigning carId does not change this flag. While the flag is False, carId is
                ' left out on write even when it is non-zero.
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

        ''' <summary>
        ''' firstCountry at Order 2 is the last string before the three Integer numbers that take
        ''' Orders 3 to 5.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property firstCountry() As String
            Get
                Return Me.firstCountryField
            End Get
            Set
                Me.firstCountryField = value
            End Set
        End Property

        ''' <summary>
        ''' Orders 3 to 5 place kTypeNumber, nTypeNumber and rmiTypeId after the name fields.
        ''' Changing them changes the sequence the serializer writes and expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property kTypeNumber() As Integer
            Get
                Return Me.kTypeNumberField
            End Get
            Set
                Me.kTypeNumberField = value
            End Set
        End Property

        ''' <summary>
        ''' Each Integer has its own flag, so a reply may carry kTypeNumber without nTypeNumber. An
        ''' absent value reads back as 0, so read each one only when its flag is True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property kTypeNumberSpecified() As Boolean
            Get
                Return Me.kTypeNumberFieldSpecified
            End Get
            Set
                Me.kTypeNumberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' An nTypeNumber such as 3000000000 is larger than Int32.MaxValue (2147483647), so it
        ''' cannot be read into this Integer and deserialization of the reply stops there.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property nTypeNumber() As Integer
            Get
                Return Me.nTypeNumberField
            End Get
            Set
                Me.nTypeNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nTypeNumberSpecified() As Boolean
            Get
                Return Me.nTypeNumberFieldSpecified
            End Get
            Set
                Me.nTypeNumberFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' rmiTypeId at Order 5 is the last element the serializer writes or expects for this row.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property rmiTypeId() As Integer
            Get
                Return Me.rmiTypeIdField
            End Get
            Set
                Me.rmiTypeIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rmiTypeIdSpecified() As Boolean
            Get
                Return Me.rmiTypeIdFieldSpecified
            End Get
            Set
                ' Setting False here drops rmiTypeId from the written XML whatever its value. A
                ' deserialized row has the flag True only when the element was present.
                Me.rmiTypeIdFieldSpecified = value
            End Set
        End Property
    End Class

End Namespace
