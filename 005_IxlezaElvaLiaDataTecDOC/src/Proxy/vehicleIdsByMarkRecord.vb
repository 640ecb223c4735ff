' Pairs a carId with a term string as one XML record, with carId as the first element and term as
' the second. carId is written only when carIdSpecified is True, and term is left out when it is
' Nothing.
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy


    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class vehicleIdsByMarkRecord
        Inherits vehicleIdsByMarkRecordSrc

        Private carIdField As Long

        Private carIdFieldSpecified As Boolean

        Private termField As String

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
        ''' Set this to True together with carId; for example, carId = 5 with this flag False
        ''' serializes only the term element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property carIdSpecified() As Boolean
            Get
                Return Me.carIdFieldSpecified
            End Get
            Set
                Me.carIdFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places term after carId in the XML, whatever order the properties are set in
        ''' code.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property term() As String
            Get
                Return Me.termField
            End Get
            Set
                Me.termField = value
            End Set
        End Property
    End Class

End Namespace
