' Holds one criteria record as an XML-serializable data object, where each public property reads
' and writes a private backing field. The XmlSerializer maps the properties to unqualified child
' elements in the fixed Order sequence 0 to 6. criteriaId, isInterval and successorId each pair
' with an ignored Specified flag. That flag decides whether the element is written and records
' whether it was read, while the four strings are simply left out when Nothing. Callers setting
' any of those three values must also set its flag, or the value never reaches the XML.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    ''' <summary>
    ''' The type carries its XML namespace, but its child elements stay unqualified, and the
    ''' debugger steps over these simple accessors.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class criteria2Record
        Inherits criteria2RecordSrc

        Private criteriaIdField As Long

        ''' <summary>
        ''' A Long cannot be Nothing, so this flag is the only way to tell a missing criteriaId from
        ''' a real 0. The serializer writes the element only when the flag is True, and sets it to
        ''' True after reading one.
        ''' </summary>
        Private criteriaIdFieldSpecified As Boolean

        Private criteriaNameField As String

        Private criteriaShortNameField As String

        Private criteriaTypeField As String

        Private criteriaUnitField As String

        Private isIntervalField As Boolean

        Private isIntervalFieldSpecified As Boolean

        Private successorIdField As Long

        Private successorIdFieldSpecified As Boolean

        ''' <summary>
        ''' Order numbers fix the element sequence, and a new element needs its own value, because
        ''' the serializer rejects a type where only some elements carry Order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property criteriaId() As Long
            Get
                Return Me.criteriaIdField
            End Get
            Set
                Me.criteriaIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML, while the serializer still finds it
        ''' through the criteriaId plus Specified name, so renaming either property breaks the
        ''' pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property criteriaIdSpecified() As Boolean
            Get
                Return Me.criteriaIdFieldSpecified
            End Get
            Set
                Me.criteriaIdFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property criteriaName() As String
            Get
                Return Me.criteriaNameField
            End Get
            Set
                Me.criteriaNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property criteriaShortName() As String
            Get
                Return Me.criteriaShortNameField
            End Get
            Set
                Me.criteriaShortNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property criteriaType() As String
            Get
                Return Me.criteriaTypeField
            End Get
            Set
                Me.criteriaTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property criteriaUnit() As String
            Get
                Return Me.criteriaUnitField
            End Get
            Set
                Me.criteriaUnitField = value
            End Set
        End Property

        ''' <summary>
        ''' False is also the default, so isInterval = False with isIntervalSpecified = False sends
        ''' no element at all, and receivers cannot tell it from an unknown value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property isInterval() As Boolean
            Get
                Return Me.isIntervalField
            End Get
            Set
                Me.isIntervalField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property isIntervalSpecified() As Boolean
            Get
                Return Me.isIntervalFieldSpecified
            End Get
            Set
                Me.isIntervalFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property successorId() As Long
            Get
                Return Me.successorIdField
            End Get
            Set
                Me.successorIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property successorIdSpecified() As Boolean
            Get
                Return Me.successorIdFieldSpecified
            End Get
            Set
                Me.successorIdFieldSpecified = value
            End Set
        End Property
    End Class

End Namespace
