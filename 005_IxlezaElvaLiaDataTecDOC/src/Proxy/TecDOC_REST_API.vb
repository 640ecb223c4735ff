' Holds the request payloads for six catalogue lookups. Each payload is a plain class whose
' private fields are exposed through get/set properties that XmlSerializer turns into child
' elements. Element order comes from the Order number on each XmlElement attribute, and
' Unqualified form writes the element names without a namespace prefix, while XmlType places the
' type itself in the service namespace. Value-type members that may be left out are paired with a
' Boolean XxxSpecified property marked XmlIgnore; XmlSerializer writes the element only when that
' flag is True, so callers must set the value and its flag together. Value-type members with no
' flag are written on every request, and String members holding Nothing are left out.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Proxy

    '''<remarks/>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleManufacturersRequest
        Inherits newArticleManufacturersRequestSrc

        ''' <summary>
        ''' Written first (Order 0) of the six elements, numbered 0 to 5 in field order; while it is
        ''' Nothing, no articleCountry element is written at all, rather than an empty one.
        ''' </summary>
        Private articleCountryField As String

        ''' <summary>
        ''' Long with no Specified partner, so XmlSerializer writes brandId on every request; a
        ''' request built without assigning it sends 0.
        ''' </summary>
        Private brandIdField As Long

        ''' <summary>
        ''' Start of the date window. The Integer alone never reaches the XML;
        ''' dateFromFieldSpecified must also be True.
        ''' </summary>
        Private dateFromField As Integer

        ''' <summary>
        ''' Backs dateFromSpecified, which XmlSerializer finds by its name and reads to decide
        ''' whether dateFrom is written. Example: with dateFrom = 5 and this flag False, no dateFrom
        ''' element appears; after the flag is set to True, the element carries 5. The flag defaults
        ''' to False, so a fresh object sends no date bounds.
        ''' </summary>
        Private dateFromFieldSpecified As Boolean

        ''' <summary>
        ''' End of the date window, gated the same way by dateToFieldSpecified. The two ends are
        ''' flagged separately, so either bound can be sent alone, and nothing here checks that the
        ''' start is not after the end.
        ''' </summary>
        Private dateToField As Integer

        Private dateToFieldSpecified As Boolean

        ''' <summary>
        ''' Optional string written at Order 4 when it is not Nothing.
        ''' </summary>
        Private linkingTargetTypeField As String

        ''' <summary>
        ''' Plain Integer with no flag, so it closes the sequence at Order 5 on every request, as 0
        ''' if never assigned.
        ''' </summary>
        Private providerField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleCountry() As String
            Get
                Return Me.articleCountryField
            End Get
            Set
                ' Only stores the reference; assigning Nothing removes the element from the next
                ' serialization.
                Me.articleCountryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property brandId() As Long
            Get
                Return Me.brandIdField
            End Get
            Set
                Me.brandIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property dateFrom() As Integer
            Get
                Return Me.dateFromField
            End Get
            Set
                ' Assigning a date leaves dateFromFieldSpecified untouched; unless
                ' dateFromSpecified is also set to True, the value stays in the object and is not
                ' sent.
                Me.dateFromField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property dateFromSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML. XmlSerializer consults it when
                ' writing dateFrom and sets it to True when reading a document that contains
                ' dateFrom.
                Return Me.dateFromFieldSpecified
            End Get
            Set
                Me.dateFromFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property dateTo() As Integer
            Get
                Return Me.dateToField
            End Get
            Set
                ' Follows the same rule as dateFrom: the value is dropped from the request unless
                ' dateToSpecified is also True.
                Me.dateToField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property dateToSpecified() As Boolean
            Get
                Return Me.dateToFieldSpecified
            End Get
            Set
                Me.dateToFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType() As String
            Get
                Return Me.linkingTargetTypeField
            End Get
            Set
                Me.linkingTargetTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property provider() As Integer
            Get
                ' Returns 0 until assigned, and that 0 is still serialized because no flag can
                ' suppress it.
                Return Me.providerField
            End Get
            Set
                Me.providerField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class articlePartListRequest
        Inherits articlePartListRequestSrc

        ''' <summary>
        ''' First element (Order 0) of the part-list request, whose eight elements run from 0 to 7
        ''' in field order; Nothing omits it.
        ''' </summary>
        Private articleCountryField As String

        ''' <summary>
        ''' Long with no Specified flag, so articleId is always serialized, including the default 0
        ''' when it is unset.
        ''' </summary>
        Private articleIdField As Long

        ''' <summary>
        ''' Optional link identifier, written only when articleLinkIdFieldSpecified is True, so the
        ''' element can be left out entirely rather than sent as 0.
        ''' </summary>
        Private articleLinkIdField As Long

        ''' <summary>
        ''' Defaults to False; a caller raises it through articleLinkIdSpecified after assigning
        ''' articleLinkId.
        ''' </summary>
        Private articleLinkIdFieldSpecified As Boolean

        ''' <summary>
        ''' Language string at Order 3; Nothing omits the element.
        ''' </summary>
        Private langField As String

        ''' <summary>
        ''' Optional linking-target identifier at Order 4, gated by linkingTargetIdFieldSpecified.
        ''' </summary>
        Private linkingTargetIdField As Long

        Private linkingTargetIdFieldSpecified As Boolean

        ''' <summary>
        ''' Target type string at Order 5. It is independent of linkingTargetId: nothing in this
        ''' class requires the two to be sent together.
        ''' </summary>
        Private linkingTargetTypeField As String

        ''' <summary>
        ''' Optional Integer at Order 6. The flag, not the value, decides whether it is present, so
        ''' priceDate = 0 with the flag True is sent as 0, while any value with the flag False is
        ''' not sent.
        ''' </summary>
        Private priceDateField As Integer

        Private priceDateFieldSpecified As Boolean

        ''' <summary>
        ''' Always-written Integer that ends the sequence at Order 7.
        ''' </summary>
        Private providerField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleCountry() As String
            Get
                Return Me.articleCountryField
            End Get
            Set
                Me.articleCountryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleId() As Long
            Get
                Return Me.articleIdField
            End Get
            Set
                Me.articleIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleLinkId() As Long
            Get
                Return Me.articleLinkIdField
            End Get
            Set
                ' The setter does not raise articleLinkIdSpecified; both must be set for the
                ' identifier to be sent.
                Me.articleLinkIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property articleLinkIdSpecified() As Boolean
            Get
                Return Me.articleLinkIdFieldSpecified
            End Get
            Set
                Me.articleLinkIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId() As Long
            Get
                Return Me.linkingTargetIdField
            End Get
            Set
                Me.linkingTargetIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property linkingTargetIdSpecified() As Boolean
            Get
                Return Me.linkingTargetIdFieldSpecified
            End Get
            Set
                ' Setting this True while linkingTargetId is still at its default sends
                ' linkingTargetId as 0.
                Me.linkingTargetIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType() As String
            Get
                Return Me.linkingTargetTypeField
            End Get
            Set
                Me.linkingTargetTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property priceDate() As Integer
            Get
                Return Me.priceDateField
            End Get
            Set
                ' Storing a price date has no effect on the XML until priceDateSpecified is True.
                Me.priceDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property priceDateSpecified() As Boolean
            Get
                Return Me.priceDateFieldSpecified
            End Get
            Set
                Me.priceDateFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property provider() As Integer
            Get
                Return Me.providerField
            End Get
            Set
                Me.providerField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class vehicleIdsByCriteriaRequest
        Inherits vehicleIdsByCriteriaRequestSrc

        ''' <summary>
        ''' First of twenty elements (Order 0 to 19) in the vehicle-criteria request. Fourteen
        ''' value-type members carry a Specified flag, so each of those filters is absent until its
        ''' flag is raised, and only flagged ones are written.
        ''' </summary>
        Private axisConfigurationIdField As Long

        Private axisConfigurationIdFieldSpecified As Boolean

        ''' <summary>
        ''' String at Order 1 with no flag; Nothing omits it.
        ''' </summary>
        Private carTypeField As String

        ''' <summary>
        ''' Optional Long at Order 2, gated by constructionTypeIdFieldSpecified.
        ''' </summary>
        Private constructionTypeIdField As Long

        Private constructionTypeIdFieldSpecified As Boolean

        ''' <summary>
        ''' String at Order 3, omitted while it is Nothing.
        ''' </summary>
        Private countriesCarSelectionField As String

        ''' <summary>
        ''' Boolean without a Specified flag, so countryGroupFlag is written on every request, as
        ''' false unless set. Unlike powerHpType, it cannot be left out.
        ''' </summary>
        Private countryGroupFlagField As Boolean

        ''' <summary>
        ''' Lower bound of a capacity range. The From and To bounds each have their own flag, so the
        ''' range can be open at either end. Example: cylinderCapacityFrom = 1200 with its flag True
        ''' and cylinderCapacityTo unflagged writes only the lower bound. Nothing here checks that
        ''' From does not exceed To.
        ''' </summary>
        Private cylinderCapacityFromField As Integer

        Private cylinderCapacityFromFieldSpecified As Boolean

        ''' <summary>
        ''' Upper capacity bound at Order 6, gated by cylinderCapacityToFieldSpecified.
        ''' </summary>
        Private cylinderCapacityToField As Integer

        Private cylinderCapacityToFieldSpecified As Boolean

        ''' <summary>
        ''' Optional Integer at Order 7, gated by favouredListFieldSpecified.
        ''' </summary>
        Private favouredListField As Integer

        Private favouredListFieldSpecified As Boolean

        ''' <summary>
        ''' Optional Long at Order 8, gated by fuelTypeIdFieldSpecified.
        ''' </summary>
        Private fuelTypeIdField As Long

        Private fuelTypeIdFieldSpecified As Boolean

        ''' <summary>
        ''' Language string at Order 9; Nothing omits it.
        ''' </summary>
        Private langField As String

        ''' <summary>
        ''' Optional here at Order 10, unlike the model-series requests, where manuId has no flag
        ''' and is always written.
        ''' </summary>
        Private manuIdField As Long

        Private manuIdFieldSpecified As Boolean

        ''' <summary>
        ''' Optional Long at Order 11, gated by modIdFieldSpecified.
        ''' </summary>
        Private modIdField As Long

        Private modIdFieldSpecified As Boolean

        ''' <summary>
        ''' String at Order 12, written only when it is not Nothing.
        ''' </summary>
        Private modelDescriptionField As String

        ''' <summary>
        ''' Lower power bound at Order 13. It pairs with powerToField at Order 15, and each bound is
        ''' flagged on its own, as with the capacity range.
        ''' </summary>
        Private powerFromField As Integer

        Private powerFromFieldSpecified As Boolean

        ''' <summary>
        ''' Boolean paired with its own Specified flag, which gives three states on the wire:
        ''' element absent (flag False), true, or false.
        ''' </summary>
        Private powerHpTypeField As Boolean

        Private powerHpTypeFieldSpecified As Boolean

        Private powerToField As Integer

        Private powerToFieldSpecified As Boolean

        ''' <summary>
        ''' Plain Integer written at Order 16 on every request. It sits between powerTo and
        ''' tonnageFrom in the sequence, so moving its Order number would reorder the element list
        ''' the service receives.
        ''' </summary>
        Private providerField As Integer

        ''' <summary>
        ''' Lower tonnage bound at Order 17. It pairs with tonnageToField at Order 18, and each has
        ''' its own Specified flag.
        ''' </summary>
        Private tonnageFromField As Integer

        Private tonnageFromFieldSpecified As Boolean

        Private tonnageToField As Integer

        Private tonnageToFieldSpecified As Boolean

        ''' <summary>
        ''' Optional Integer at Order 19, the last element in the sequence.
        ''' </summary>
        Private yearOfConstructionField As Integer

        Private yearOfConstructionFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property axisConfigurationId() As Long
            Get
                Return Me.axisConfigurationIdField
            End Get
            Set
                ' Stores the identifier only; axisConfigurationIdSpecified decides whether it is
                ' sent.
                Me.axisConfigurationIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property axisConfigurationIdSpecified() As Boolean
            Get
                Return Me.axisConfigurationIdFieldSpecified
            End Get
            Set
                Me.axisConfigurationIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property carType() As String
            Get
                Return Me.carTypeField
            End Get
            Set
                Me.carTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property constructionTypeId() As Long
            Get
                Return Me.constructionTypeIdField
            End Get
            Set
                Me.constructionTypeIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property constructionTypeIdSpecified() As Boolean
            Get
                Return Me.constructionTypeIdFieldSpecified
            End Get
            Set
                Me.constructionTypeIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property countriesCarSelection() As String
            Get
                Return Me.countriesCarSelectionField
            End Get
            Set
                Me.countriesCarSelectionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property countryGroupFlag() As Boolean
            Get
                Return Me.countryGroupFlagField
            End Get
            Set
                ' Assigning False still produces a countryGroupFlag element with the value false;
                ' this member has no way to be omitted.
                Me.countryGroupFlagField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property cylinderCapacityFrom() As Integer
            Get
                Return Me.cylinderCapacityFromField
            End Get
            Set
                ' Assigning a lower bound does not open the range; cylinderCapacityFromSpecified
                ' must be True as well.
                Me.cylinderCapacityFromField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property cylinderCapacityFromSpecified() As Boolean
            Get
                Return Me.cylinderCapacityFromFieldSpecified
            End Get
            Set
                Me.cylinderCapacityFromFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property cylinderCapacityTo() As Integer
            Get
                Return Me.cylinderCapacityToField
            End Get
            Set
                Me.cylinderCapacityToField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property cylinderCapacityToSpecified() As Boolean
            Get
                Return Me.cylinderCapacityToFieldSpecified
            End Get
            Set
                Me.cylinderCapacityToFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property favouredList() As Integer
            Get
                Return Me.favouredListField
            End Get
            Set
                Me.favouredListField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property favouredListSpecified() As Boolean
            Get
                Return Me.favouredListFieldSpecified
            End Get
            Set
                Me.favouredListFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=8, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property fuelTypeId() As Long
            Get
                Return Me.fuelTypeIdField
            End Get
            Set
                Me.fuelTypeIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property fuelTypeIdSpecified() As Boolean
            Get
                Return Me.fuelTypeIdFieldSpecified
            End Get
            Set
                Me.fuelTypeIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=9, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=10, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property manuId() As Long
            Get
                Return Me.manuIdField
            End Get
            Set
                ' Setting manuId alone sends nothing; manuIdSpecified must be raised too.
                Me.manuIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property manuIdSpecified() As Boolean
            Get
                Return Me.manuIdFieldSpecified
            End Get
            Set
                Me.manuIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=11, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property modId() As Long
            Get
                Return Me.modIdField
            End Get
            Set
                Me.modIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property modIdSpecified() As Boolean
            Get
                Return Me.modIdFieldSpecified
            End Get
            Set
                Me.modIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=12, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property modelDescription() As String
            Get
                Return Me.modelDescriptionField
            End Get
            Set
                Me.modelDescriptionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=13, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property powerFrom() As Integer
            Get
                Return Me.powerFromField
            End Get
            Set
                Me.powerFromField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property powerFromSpecified() As Boolean
            Get
                Return Me.powerFromFieldSpecified
            End Get
            Set
                Me.powerFromFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=14, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property powerHpType() As Boolean
            Get
                Return Me.powerHpTypeField
            End Get
            Set
                ' Because powerHpType is itself Boolean, leaving it False is not the same as
                ' omitting it. To send false, assign False and set powerHpTypeSpecified to True;
                ' to omit it, leave the flag False whatever the value.
                Me.powerHpTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property powerHpTypeSpecified() As Boolean
            Get
                Return Me.powerHpTypeFieldSpecified
            End Get
            Set
                Me.powerHpTypeFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=15, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property powerTo() As Integer
            Get
                Return Me.powerToField
            End Get
            Set
                Me.powerToField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property powerToSpecified() As Boolean
            Get
                Return Me.powerToFieldSpecified
            End Get
            Set
                Me.powerToFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=16, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property provider() As Integer
            Get
                Return Me.providerField
            End Get
            Set
                ' Written even when it is 0, because no Specified flag exists for provider in this
                ' class.
                Me.providerField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=17, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property tonnageFrom() As Integer
            Get
                Return Me.tonnageFromField
            End Get
            Set
                Me.tonnageFromField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property tonnageFromSpecified() As Boolean
            Get
                Return Me.tonnageFromFieldSpecified
            End Get
            Set
                Me.tonnageFromFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=18, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property tonnageTo() As Integer
            Get
                Return Me.tonnageToField
            End Get
            Set
                Me.tonnageToField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property tonnageToSpecified() As Boolean
            Get
                Return Me.tonnageToFieldSpecified
            End Get
            Set
                Me.tonnageToFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=19, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property yearOfConstruction() As Integer
            Get
                Return Me.yearOfConstructionField
            End Get
            Set
                Me.yearOfConstructionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property yearOfConstructionSpecified() As Boolean
            Get
                Return Me.yearOfConstructionFieldSpecified
            End Get
            Set
                ' Last flag in the sequence; when it is False, the request ends at tonnageTo or
                ' earlier, depending on which other flags are set.
                Me.yearOfConstructionFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class modelSeries2Request
        Inherits modelSeries2RequestSrc

        ''' <summary>
        ''' First element (Order 0) of a seven-element request. Only favouredList has a Specified
        ''' flag, so the other value types, countryGroupFlag, manuId and provider, are written on
        ''' every request.
        ''' </summary>
        Private countryField As String

        ''' <summary>
        ''' Written as false when never assigned.
        ''' </summary>
        Private countryGroupFlagField As Boolean

        ''' <summary>
        ''' Optional Integer at Order 2; it is sent only when favouredListFieldSpecified is True.
        ''' </summary>
        Private favouredListField As Integer

        Private favouredListFieldSpecified As Boolean

        ''' <summary>
        ''' Language string at Order 3; Nothing omits the element.
        ''' </summary>
        Private langField As String

        Private linkingTargetTypeField As String

        ''' <summary>
        ''' Plain Long here with no flag, so a manufacturer identifier that was never set is sent as
        ''' 0 rather than omitted.
        ''' </summary>
        Private manuIdField As Long

        ''' <summary>
        ''' Always-written Integer that ends the sequence at Order 6.
        ''' </summary>
        Private providerField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property countryGroupFlag() As Boolean
            Get
                Return Me.countryGroupFlagField
            End Get
            Set
                Me.countryGroupFlagField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property favouredList() As Integer
            Get
                Return Me.favouredListField
            End Get
            Set
                ' The setter does not raise favouredListSpecified; without that flag, the value is
                ' not sent.
                Me.favouredListField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property favouredListSpecified() As Boolean
            Get
                Return Me.favouredListFieldSpecified
            End Get
            Set
                Me.favouredListFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType() As String
            Get
                Return Me.linkingTargetTypeField
            End Get
            Set
                Me.linkingTargetTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property manuId() As Long
            Get
                Return Me.manuIdField
            End Get
            Set
                Me.manuIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property provider() As Integer
            Get
                Return Me.providerField
            End Get
            Set
                Me.providerField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class modelSeriesRequest
        Inherits modelSeriesRequestSrc

        ''' <summary>
        ''' Same element names, types and Order numbers as modelSeries2Request. The two classes
        ''' differ only in type name and base class, so the XML type name written for each differs
        ''' while their child elements match.
        ''' </summary>
        Private countryField As String

        Private countryGroupFlagField As Boolean

        ''' <summary>
        ''' Optional Integer at Order 2, gated by favouredListFieldSpecified, as in
        ''' modelSeries2Request.
        ''' </summary>
        Private favouredListField As Integer

        Private favouredListFieldSpecified As Boolean

        Private langField As String

        Private linkingTargetTypeField As String

        ''' <summary>
        ''' Plain Long, so manuId is always written, as 0 if never assigned.
        ''' </summary>
        Private manuIdField As Long

        Private providerField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property countryGroupFlag() As Boolean
            Get
                Return Me.countryGroupFlagField
            End Get
            Set
                Me.countryGroupFlagField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property favouredList() As Integer
            Get
                Return Me.favouredListField
            End Get
            Set
                ' Storing a value here leaves favouredListSpecified False, so nothing is sent
                ' until the flag is set.
                Me.favouredListField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property favouredListSpecified() As Boolean
            Get
                Return Me.favouredListFieldSpecified
            End Get
            Set
                Me.favouredListFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType() As String
            Get
                Return Me.linkingTargetTypeField
            End Get
            Set
                Me.linkingTargetTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property manuId() As Long
            Get
                Return Me.manuIdField
            End Get
            Set
                Me.manuIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property provider() As Integer
            Get
                Return Me.providerField
            End Get
            Set
                Me.providerField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.8.3928.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
    Public Class newArticleIdsRequest
        Inherits newArticleIdsRequestSrc

        ''' <summary>
        ''' First of eleven elements (Order 0 to 10). This request shares articleCountry, brandId,
        ''' dateFrom, dateTo, linkingTargetType and provider with newArticleManufacturersRequest,
        ''' and adds country, lang, linked and two optional linking-target identifiers.
        ''' </summary>
        Private articleCountryField As String

        ''' <summary>
        ''' Long with no flag, so brandId is always written, as 0 when unset.
        ''' </summary>
        Private brandIdField As Long

        ''' <summary>
        ''' Separate element from articleCountry at Order 2; each string is omitted independently
        ''' when it is Nothing.
        ''' </summary>
        Private countryField As String

        ''' <summary>
        ''' Lower date bound at Order 3, sent only when dateFromFieldSpecified is True.
        ''' </summary>
        Private dateFromField As Integer

        Private dateFromFieldSpecified As Boolean

        ''' <summary>
        ''' Upper date bound at Order 4, sent only when dateToFieldSpecified is True; each bound can
        ''' be sent without the other.
        ''' </summary>
        Private dateToField As Integer

        Private dateToFieldSpecified As Boolean

        ''' <summary>
        ''' Language string at Order 5; Nothing omits it.
        ''' </summary>
        Private langField As String

        ''' <summary>
        ''' Boolean with no Specified flag, so linked is always written, as false unless assigned.
        ''' </summary>
        Private linkedField As Boolean

        ''' <summary>
        ''' Optional Long at Order 7, gated by linkingTargetIdFieldSpecified.
        ''' </summary>
        Private linkingTargetIdField As Long

        Private linkingTargetIdFieldSpecified As Boolean

        ''' <summary>
        ''' Optional Long at Order 8, gated by linkingTargetManuIdFieldSpecified. Nothing here makes
        ''' it depend on linkingTargetId; either can be sent alone.
        ''' </summary>
        Private linkingTargetManuIdField As Long

        Private linkingTargetManuIdFieldSpecified As Boolean

        ''' <summary>
        ''' Target type string at Order 9; Nothing omits it.
        ''' </summary>
        Private linkingTargetTypeField As String

        ''' <summary>
        ''' Always-written Integer that ends the sequence at Order 10.
        ''' </summary>
        Private providerField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property articleCountry() As String
            Get
                Return Me.articleCountryField
            End Get
            Set
                Me.articleCountryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property brandId() As Long
            Get
                Return Me.brandIdField
            End Get
            Set
                Me.brandIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property dateFrom() As Integer
            Get
                Return Me.dateFromField
            End Get
            Set
                ' The date only reaches the XML once dateFromSpecified is also True.
                Me.dateFromField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property dateFromSpecified() As Boolean
            Get
                Return Me.dateFromFieldSpecified
            End Get
            Set
                Me.dateFromFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property dateTo() As Integer
            Get
                Return Me.dateToField
            End Get
            Set
                Me.dateToField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property dateToSpecified() As Boolean
            Get
                Return Me.dateToFieldSpecified
            End Get
            Set
                Me.dateToFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linked() As Boolean
            Get
                Return Me.linkedField
            End Get
            Set
                ' Assigning False still sends an element with the value false; linked cannot be
                ' left out.
                Me.linkedField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetId() As Long
            Get
                Return Me.linkingTargetIdField
            End Get
            Set
                Me.linkingTargetIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property linkingTargetIdSpecified() As Boolean
            Get
                Return Me.linkingTargetIdFieldSpecified
            End Get
            Set
                ' XmlSerializer sets this to True when it reads a document containing
                ' linkingTargetId, and reads it when deciding whether to write that element.
                Me.linkingTargetIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=8, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetManuId() As Long
            Get
                Return Me.linkingTargetManuIdField
            End Get
            Set
                ' The setter leaves linkingTargetManuIdSpecified unchanged; both must be set for
                ' the identifier to be sent.
                Me.linkingTargetManuIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property linkingTargetManuIdSpecified() As Boolean
            Get
                Return Me.linkingTargetManuIdFieldSpecified
            End Get
            Set
                Me.linkingTargetManuIdFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=9, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property linkingTargetType() As String
            Get
                Return Me.linkingTargetTypeField
            End Get
            Set
                Me.linkingTargetTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=10, Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property provider() As Integer
            Get
                Return Me.providerField
            End Get
            Set
                Me.providerField = value
            End Set
        End Property
    End Class

End Namespace
