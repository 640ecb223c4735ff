' Carries the criteria of one linkage-target search as an object that XmlSerializer turns into
' request XML for the web service and reads back from XML. Each private field backs one public
' property, and the Order numbers on the properties fix the sequence of child elements, from
' provider at 0 to includeLinkageTargetTypeFacets at 45, after whatever the base type
' linkageTargetsRequestSrc contributes. Integer and Boolean options that may be left out are
' paired with an XmlIgnore'd ...Specified property, and the serializer writes the value only while
' that flag is True, so callers must set both. Strings and arrays left at Nothing are not written,
' and each array becomes a run of repeated sibling elements with no wrapper.
Option Strict On
Option Explicit On


Namespace Proxy
    
    ''' <summary>
    ''' The XmlType namespace is the XML namespace the serializer associates with this type, so
    ''' changing it changes the qualified type name written and expected for the request.
    ''' SerializableAttribute also allows runtime serialization of the object. DebuggerStepThrough
    ''' makes the debugger step over every accessor below. DesignerCategory("code") keeps the class
    ''' from opening in a designer view.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>  _
    Public Class linkageTargetsRequest
        Inherits linkageTargetsRequestSrc
        
        ''' <summary>
        ''' Backs provider. It is the only Integer member with no ...Specified companion, so the
        ''' serializer always writes it, and an instance whose provider was never set sends 0
        ''' instead of leaving the element out.
        ''' </summary>
        Private providerField As Integer
        
        ''' <summary>
        ''' Backs linkageTargetCountry. As with the other String fields, Nothing means the element
        ''' is omitted entirely, while an empty string still produces an empty element, so the two
        ''' are not interchangeable.
        ''' </summary>
        Private linkageTargetCountryField As String
        
        ''' <summary>
        ''' Backs linkageTargetCountryGroupFlag. A Boolean cannot be Nothing, so the companion on
        ''' the next field is the only way to mark this value as not supplied. That companion
        ''' defaults to False, so a fresh instance omits the element.
        ''' </summary>
        Private linkageTargetCountryGroupFlagField As Boolean
        
        ''' <summary>
        ''' Stays False until a caller sets it or deserialization finds the element. While it is
        ''' False, the Boolean above is never written, even when it is True.
        ''' </summary>
        Private linkageTargetCountryGroupFlagFieldSpecified As Boolean
        
        Private langField As String
        
        Private filterModeField As String
        
        Private linkageTargetTypeField As String
        
        ''' <summary>
        ''' Holds LinkageTargetTypeAndId items. Each item is serialized as its own linkageTargetIds
        ''' element, with content shaped by that type, and a Nothing or empty array writes none.
        ''' </summary>
        Private linkageTargetIdsField() As LinkageTargetTypeAndId
        
        Private queryField As String
        
        Private descriptionField As String
        
        ''' <summary>
        ''' Integer arrays like this one start as Nothing, so none of their criteria appear in the
        ''' request until a caller assigns an array. A single-item array such as {42} produces
        ''' exactly one rmiTypeIds element.
        ''' </summary>
        Private rmiTypeIdsField() As Integer
        
        Private mfrIdsField() As Integer
        
        Private vehicleModelSeriesIdsField() As Integer
        
        Private vehicleModelSeriesNameField As String
        
        Private hmdMfrModelIdsField() As Integer
        
        ''' <summary>
        ''' Backs years. Each Integer becomes one years element in array order, so {2010, 2011} is
        ''' written as two consecutive years elements.
        ''' </summary>
        Private yearsField() As Integer
        
        Private engineIdsField() As Integer
        
        Private engineCodeField As String
        
        Private axleStyleKeysField() As Integer
        
        Private axleTypeKeysField() As Integer
        
        Private axleBodyKeysField() As Integer
        
        Private axleBrakeSizeKeysField() As Integer
        
        Private axleDescriptionField As String
        
        Private wheelMountingKeysField() As Integer
        
        Private brakeTypeKeysField() As Integer
        
        Private fuelTypeKeysField() As Integer
        
        Private bodyTypeCodeField As String
        
        ''' <summary>
        ''' Backs the lower bound of the capacityCC range. Each bound of every range (capacityCC,
        ''' horsePower, kiloWatts, tonnage) has its own Specified flag, so one side can be sent
        ''' alone. For example, setting capacityCCFrom = 1600 with its flag True and leaving
        ''' capacityCCTo unflagged writes only capacityCCFrom.
        ''' </summary>
        Private capacityCCFromField As Integer
        
        ''' <summary>
        ''' Unless this is True, capacityCCFromField is not written even when it is non-zero. After
        ''' deserialization it is True exactly when the element was present in the XML.
        ''' </summary>
        Private capacityCCFromFieldSpecified As Boolean
        
        Private capacityCCToField As Integer
        
        Private capacityCCToFieldSpecified As Boolean
        
        Private horsePowerFromField As Integer
        
        Private horsePowerFromFieldSpecified As Boolean
        
        Private horsePowerToField As Integer
        
        Private horsePowerToFieldSpecified As Boolean
        
        Private kiloWattsFromField As Integer
        
        Private kiloWattsFromFieldSpecified As Boolean
        
        Private kiloWattsToField As Integer
        
        Private kiloWattsToFieldSpecified As Boolean
        
        Private cvBodyTypeIdsField() As Integer
        
        Private tonnageFromField As Integer
        
        Private tonnageFromFieldSpecified As Boolean
        
        Private tonnageToField As Integer
        
        Private tonnageToFieldSpecified As Boolean
        
        Private axleConfigurationKeysField() As Integer
        
        Private cvBodyStyleKeysField() As Integer
        
        ''' <summary>
        ''' Backs perPage. The paging pair reaches the request only when its flags are set. perPage
        ''' = 25 and page = 2 with both flags True write 25 and 2, but leaving pageSpecified False
        ''' drops page whatever its value.
        ''' </summary>
        Private perPageField As Integer
        
        Private perPageFieldSpecified As Boolean
        
        Private pageField As Integer
        
        Private pageFieldSpecified As Boolean
        
        ''' <summary>
        ''' Backs includeAllFacets. Each of the seven include...Facets Booleans has a flag pair.
        ''' Setting the value to True without its flag sends nothing, while setting the flag with
        ''' the value False writes an explicit false.
        ''' </summary>
        Private includeAllFacetsField As Boolean
        
        Private includeAllFacetsFieldSpecified As Boolean
        
        Private includeMfrFacetsField As Boolean
        
        Private includeMfrFacetsFieldSpecified As Boolean
        
        Private includeVehicleModelSeriesFacetsField As Boolean
        
        Private includeVehicleModelSeriesFacetsFieldSpecified As Boolean
        
        Private includeHMDModelFacetsField As Boolean
        
        Private includeHMDModelFacetsFieldSpecified As Boolean
        
        Private includeYearFacetsField As Boolean
        
        Private includeYearFacetsFieldSpecified As Boolean
        
        Private includeDescriptionFacetsField As Boolean
        
        Private includeDescriptionFacetsFieldSpecified As Boolean
        
        Private includeLinkageTargetTypeFacetsField As Boolean
        
        Private includeLinkageTargetTypeFacetsFieldSpecified As Boolean
        
        ''' <summary>
        ''' Order=0 puts provider first among this class's elements. XmlSerializer requires that
        ''' once any member of a type sets Order, every serialized member does, so a new property
        ''' added here needs its own Order or building the serializer fails.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property provider() As Integer
            Get
                Return Me.providerField
            End Get
            Set
                Me.providerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Form Unqualified, used on every element here, writes the child elements in no namespace
        ''' rather than in the class's XmlType namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property linkageTargetCountry() As String
            Get
                Return Me.linkageTargetCountryField
            End Get
            Set
                Me.linkageTargetCountryField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This element appears in output only while linkageTargetCountryGroupFlagSpecified is
        ''' True. The serializer finds that companion by its name, so renaming either property
        ''' silently breaks the pairing and the flag stops having any effect.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property linkageTargetCountryGroupFlag() As Boolean
            Get
                Return Me.linkageTargetCountryGroupFlagField
            End Get
            Set
                Me.linkageTargetCountryGroupFlagField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer consults it before
        ''' writing linkageTargetCountryGroupFlag and sets it to True when that element is read
        ''' back.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property linkageTargetCountryGroupFlagSpecified() As Boolean
            Get
                Return Me.linkageTargetCountryGroupFlagFieldSpecified
            End Get
            Set
                Me.linkageTargetCountryGroupFlagFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' lang and filterMode are plain strings that the class passes through without checking.
        ''' Whatever text is assigned is written as element text at Order 3 and 4, escaped by the
        ''' serializer where XML requires.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property filterMode() As String
            Get
                Return Me.filterModeField
            End Get
            Set
                Me.filterModeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' linkageTargetType at Order 5 is a single string, separate from the per-item types inside
        ''' linkageTargetIds at Order 6. Nothing here checks that they agree.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property linkageTargetType() As String
            Get
                Return Me.linkageTargetTypeField
            End Get
            Set
                Me.linkageTargetTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because this XmlElement attribute sits on an array property, items are written flat
        ''' under the request element rather than inside a wrapper element, which XmlArray would
        ''' produce instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("linkageTargetIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property linkageTargetIds() As LinkageTargetTypeAndId()
            Get
                ' The getter hands back the stored array itself, so changing its items after
                ' assignment changes what a later serialization writes.
                Return Me.linkageTargetIdsField
            End Get
            Set
                Me.linkageTargetIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' query and description are independent free-text members at Orders 7 and 8. Either, both
        ''' or neither may be sent, and Nothing omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property query() As String
            Get
                Return Me.queryField
            End Get
            Set
                Me.queryField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("rmiTypeIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
        Public Property rmiTypeIds() As Integer()
            Get
                Return Me.rmiTypeIdsField
            End Get
            Set
                Me.rmiTypeIdsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("mfrIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
        Public Property mfrIds() As Integer()
            Get
                Return Me.mfrIdsField
            End Get
            Set
                Me.mfrIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' vehicleModelSeriesIds (Order 11) and vehicleModelSeriesName (Order 12) are independent
        ''' members. Both may be set at once, and the request carries whichever of them is not
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("vehicleModelSeriesIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)>  _
        Public Property vehicleModelSeriesIds() As Integer()
            Get
                Return Me.vehicleModelSeriesIdsField
            End Get
            Set
                Me.vehicleModelSeriesIdsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12)>  _
        Public Property vehicleModelSeriesName() As String
            Get
                Return Me.vehicleModelSeriesNameField
            End Get
            Set
                Me.vehicleModelSeriesNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("hmdMfrModelIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13)>  _
        Public Property hmdMfrModelIds() As Integer()
            Get
                Return Me.hmdMfrModelIdsField
            End Get
            Set
                Me.hmdMfrModelIdsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("years", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=14)>  _
        Public Property years() As Integer()
            Get
                Return Me.yearsField
            End Get
            Set
                Me.yearsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("engineIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=15)>  _
        Public Property engineIds() As Integer()
            Get
                Return Me.engineIdsField
            End Get
            Set
                Me.engineIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' engineCode is a single string alongside the engineIds array at Order 15. The class
        ''' neither combines nor validates the two.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=16)>  _
        Public Property engineCode() As String
            Get
                Return Me.engineCodeField
            End Get
            Set
                Me.engineCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The four axle key arrays take Orders 17 through 20, followed by the axleDescription
        ''' string at 21. Each is omitted while Nothing and otherwise repeats its element once per
        ''' key.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("axleStyleKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=17)>  _
        Public Property axleStyleKeys() As Integer()
            Get
                Return Me.axleStyleKeysField
            End Get
            Set
                Me.axleStyleKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("axleTypeKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=18)>  _
        Public Property axleTypeKeys() As Integer()
            Get
                Return Me.axleTypeKeysField
            End Get
            Set
                Me.axleTypeKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("axleBodyKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=19)>  _
        Public Property axleBodyKeys() As Integer()
            Get
                Return Me.axleBodyKeysField
            End Get
            Set
                Me.axleBodyKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("axleBrakeSizeKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=20)>  _
        Public Property axleBrakeSizeKeys() As Integer()
            Get
                Return Me.axleBrakeSizeKeysField
            End Get
            Set
                Me.axleBrakeSizeKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=21)>  _
        Public Property axleDescription() As String
            Get
                Return Me.axleDescriptionField
            End Get
            Set
                Me.axleDescriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("wheelMountingKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=22)>  _
        Public Property wheelMountingKeys() As Integer()
            Get
                Return Me.wheelMountingKeysField
            End Get
            Set
                Me.wheelMountingKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("brakeTypeKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=23)>  _
        Public Property brakeTypeKeys() As Integer()
            Get
                Return Me.brakeTypeKeysField
            End Get
            Set
                Me.brakeTypeKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fuelTypeKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=24)>  _
        Public Property fuelTypeKeys() As Integer()
            Get
                Return Me.fuelTypeKeysField
            End Get
            Set
                Me.fuelTypeKeysField = value
            End Set
        End Property
        
        ''' <summary>
        ''' bodyTypeCode is a String, unlike the Integer key arrays around it, so its value is sent
        ''' as text exactly as assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=25)>  _
        Public Property bodyTypeCode() As String
            Get
                Return Me.bodyTypeCodeField
            End Get
            Set
                Me.bodyTypeCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' capacityCCFrom accepts any Integer, including negatives or a value above capacityCCTo.
        ''' No range check happens here, so keeping the bounds in order is up to the code that fills
        ''' the request.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=26)>  _
        Public Property capacityCCFrom() As Integer
            Get
                Return Me.capacityCCFromField
            End Get
            Set
                Me.capacityCCFromField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Set this to True together with capacityCCFrom. The serializer ignores the value of
        ''' capacityCCFrom while this flag stays False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property capacityCCFromSpecified() As Boolean
            Get
                Return Me.capacityCCFromFieldSpecified
            End Get
            Set
                Me.capacityCCFromFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=27)>  _
        Public Property capacityCCTo() As Integer
            Get
                Return Me.capacityCCToField
            End Get
            Set
                Me.capacityCCToField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property capacityCCToSpecified() As Boolean
            Get
                Return Me.capacityCCToFieldSpecified
            End Get
            Set
                Me.capacityCCToFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' The horsePower and kiloWatts ranges are stored independently, so sending both writes up
        ''' to four separate elements with no conversion or consistency check between them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=28)>  _
        Public Property horsePowerFrom() As Integer
            Get
                Return Me.horsePowerFromField
            End Get
            Set
                Me.horsePowerFromField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property horsePowerFromSpecified() As Boolean
            Get
                Return Me.horsePowerFromFieldSpecified
            End Get
            Set
                Me.horsePowerFromFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=29)>  _
        Public Property horsePowerTo() As Integer
            Get
                Return Me.horsePowerToField
            End Get
            Set
                Me.horsePowerToField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property horsePowerToSpecified() As Boolean
            Get
                Return Me.horsePowerToFieldSpecified
            End Get
            Set
                Me.horsePowerToFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=30)>  _
        Public Property kiloWattsFrom() As Integer
            Get
                Return Me.kiloWattsFromField
            End Get
            Set
                Me.kiloWattsFromField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property kiloWattsFromSpecified() As Boolean
            Get
                Return Me.kiloWattsFromFieldSpecified
            End Get
            Set
                Me.kiloWattsFromFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=31)>  _
        Public Property kiloWattsTo() As Integer
            Get
                Return Me.kiloWattsToField
            End Get
            Set
                Me.kiloWattsToField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property kiloWattsToSpecified() As Boolean
            Get
                Return Me.kiloWattsToFieldSpecified
            End Get
            Set
                Me.kiloWattsToFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' cvBodyTypeIds sits at Order 32 between the kiloWatts and tonnage ranges. Like every
        ''' array here it has no Specified flag, because Nothing already marks it as absent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("cvBodyTypeIds", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=32)>  _
        Public Property cvBodyTypeIds() As Integer()
            Get
                Return Me.cvBodyTypeIdsField
            End Get
            Set
                Me.cvBodyTypeIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' tonnageFrom and tonnageTo follow the same rule as the other ranges: each is written only
        ''' when its own Specified flag is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=33)>  _
        Public Property tonnageFrom() As Integer
            Get
                Return Me.tonnageFromField
            End Get
            Set
                Me.tonnageFromField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tonnageFromSpecified() As Boolean
            Get
                Return Me.tonnageFromFieldSpecified
            End Get
            Set
                Me.tonnageFromFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=34)>  _
        Public Property tonnageTo() As Integer
            Get
                Return Me.tonnageToField
            End Get
            Set
                Me.tonnageToField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tonnageToSpecified() As Boolean
            Get
                Return Me.tonnageToFieldSpecified
            End Get
            Set
                Me.tonnageToFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' axleConfigurationKeys and cvBodyStyleKeys close the criteria section at Orders 35 and
        ''' 36, before the paging and facet options.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("axleConfigurationKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=35)>  _
        Public Property axleConfigurationKeys() As Integer()
            Get
                Return Me.axleConfigurationKeysField
            End Get
            Set
                Me.axleConfigurationKeysField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("cvBodyStyleKeys", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=36)>  _
        Public Property cvBodyStyleKeys() As Integer()
            Get
                Return Me.cvBodyStyleKeysField
            End Get
            Set
                Me.cvBodyStyleKeysField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No paging defaults are supplied. If both paging flags stay False, neither perPage nor
        ''' page is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=37)>  _
        Public Property perPage() As Integer
            Get
                Return Me.perPageField
            End Get
            Set
                Me.perPageField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property perPageSpecified() As Boolean
            Get
                Return Me.perPageFieldSpecified
            End Get
            Set
                Me.perPageFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' page accepts any Integer, including 0 or negative values. Whether numbering starts at 0
        ''' or 1 is not decided in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=38)>  _
        Public Property page() As Integer
            Get
                Return Me.pageField
            End Get
            Set
                Me.pageField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pageSpecified() As Boolean
            Get
                Return Me.pageFieldSpecified
            End Get
            Set
                Me.pageFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' includeAllFacets and the six specific facet switches are separate properties. Setting
        ''' includeAllFacets changes none of the others.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=39)>  _
        Public Property includeAllFacets() As Boolean
            Get
                Return Me.includeAllFacetsField
            End Get
            Set
                Me.includeAllFacetsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeAllFacetsSpecified() As Boolean
            Get
                Return Me.includeAllFacetsFieldSpecified
            End Get
            Set
                Me.includeAllFacetsFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=40)>  _
        Public Property includeMfrFacets() As Boolean
            Get
                Return Me.includeMfrFacetsField
            End Get
            Set
                Me.includeMfrFacetsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeMfrFacetsSpecified() As Boolean
            Get
                Return Me.includeMfrFacetsFieldSpecified
            End Get
            Set
                Me.includeMfrFacetsFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=41)>  _
        Public Property includeVehicleModelSeriesFacets() As Boolean
            Get
                Return Me.includeVehicleModelSeriesFacetsField
            End Get
            Set
                Me.includeVehicleModelSeriesFacetsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeVehicleModelSeriesFacetsSpecified() As Boolean
            Get
                Return Me.includeVehicleModelSeriesFacetsFieldSpecified
            End Get
            Set
                Me.includeVehicleModelSeriesFacetsFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the other facet switches, includeHMDModelFacets is written only when its Specified
        ''' companion is True. A True value with the flag left False is lost on serialization.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=42)>  _
        Public Property includeHMDModelFacets() As Boolean
            Get
                Return Me.includeHMDModelFacetsField
            End Get
            Set
                Me.includeHMDModelFacetsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeHMDModelFacetsSpecified() As Boolean
            Get
                Return Me.includeHMDModelFacetsFieldSpecified
            End Get
            Set
                Me.includeHMDModelFacetsFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=43)>  _
        Public Property includeYearFacets() As Boolean
            Get
                Return Me.includeYearFacetsField
            End Get
            Set
                Me.includeYearFacetsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeYearFacetsSpecified() As Boolean
            Get
                Return Me.includeYearFacetsFieldSpecified
            End Get
            Set
                Me.includeYearFacetsFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=44)>  _
        Public Property includeDescriptionFacets() As Boolean
            Get
                Return Me.includeDescriptionFacetsField
            End Get
            Set
                Me.includeDescriptionFacetsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeDescriptionFacetsSpecified() As Boolean
            Get
                Return Me.includeDescriptionFacetsFieldSpecified
            End Get
            Set
                Me.includeDescriptionFacetsFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Order 45 makes this the last element the class writes, so a member added after it needs
        ''' a higher Order to follow it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=45)>  _
        Public Property includeLinkageTargetTypeFacets() As Boolean
            Get
                Return Me.includeLinkageTargetTypeFacetsField
            End Get
            Set
                Me.includeLinkageTargetTypeFacetsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Every Specified companion is an ordinary settable property. A request read back from XML
        ''' can therefore be sent again with an element dropped by setting its flag to False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property includeLinkageTargetTypeFacetsSpecified() As Boolean
            Get
                Return Me.includeLinkageTargetTypeFacetsFieldSpecified
            End Get
            Set
                Me.includeLinkageTargetTypeFacetsFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
