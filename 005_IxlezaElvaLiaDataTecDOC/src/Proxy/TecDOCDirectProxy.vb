' Defines two data types whose public properties map one-to-one onto XML elements of a SOAP
' message in the catalogue service's namespace, so that XmlSerializer can turn responses into
' objects and back. The classes hold no logic; the serializer does all the work, guided by
' attributes. Each Order number fixes an element's position in the sequence, and Unqualified form
' writes child elements without a namespace. The XmlIgnore Boolean companions whose names end in
' Specified tell the serializer whether an optional value-type element is present. Array
' properties become repeated sibling elements with no wrapper element.
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace Proxy

''' <summary>
''' Describes one linkage target: identity, manufacturer, model series, date range, axle, engine and
''' body data, plus nested arrays. Elements must arrive in Order 0 through 59. Because Order is set
''' on members here, XmlSerializer requires it on every serialized member, so a new property needs
''' its own unique Order value or building the serializer throws InvalidOperationException.
''' </summary>
<Serializable,
 GeneratedCode("svcutil", "4.8.3928.0"),
 DebuggerStepThrough,
 DesignerCategory("code"),
 Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
Public Class LinkageTargetDetails

    ''' <summary>
    ''' This Integer has no Specified companion, so it is always written. On read, a missing element
    ''' leaves it at 0, which cannot be told apart from a real 0.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=0)>
    Public Property linkageTargetId As Integer

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=1)>
    Public Property linkageTargetType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=2)>
    Public Property subLinkageTargetType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=3)>
    Public Property description As String

    ''' <summary>
    ''' Like linkageTargetId, this Long is always written and defaults to 0 when the element is
    ''' absent.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=4)>
    Public Property mfrId As Long

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=5)>
    Public Property mfrName As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=6)>
    Public Property mfrShortName As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=7)>
    Public Property vehicleModelSeriesId As Long

    ''' <summary>
    ''' XmlSerializer pairs this flag with vehicleModelSeriesId by name. On write, the id element is
    ''' emitted only when the flag is True; on read, the flag becomes True only if the element
    ''' appeared. For example, an id of 42 with the flag left False is dropped from the message,
    ''' while an absent element reads back as 0 with the flag False. The same pairing holds for
    ''' every other Specified property in both classes.
    ''' </summary>
    <Serialization.XmlIgnoreAttribute>
    Public Property vehicleModelSeriesIdSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=8)>
    Public Property vehicleModelSeriesName As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=9)>
    Public Property hmdMfrModelId As Long

    <Serialization.XmlIgnoreAttribute>
    Public Property hmdMfrModelIdSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=10)>
    Public Property hmdMfrModelName As String

    ''' <summary>
    ''' Held as text rather than a date, so the serializer copies the element content unchanged and
    ''' any parsing falls to the caller. A Nothing value omits the element.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=11)>
    Public Property beginYearMonth As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=12)>
    Public Property endYearMonth As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=13)>
    Public Property rmiTypeId As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property rmiTypeIdSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=14)>
    Public Property axleStyleKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property axleStyleKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=15)>
    Public Property axleStyle As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=16)>
    Public Property axleTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property axleTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=17)>
    Public Property axleType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=18)>
    Public Property axleBodyKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property axleBodyKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=19)>
    Public Property axleBody As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=20)>
    Public Property wheelMountingKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property wheelMountingKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=21)>
    Public Property wheelMounting As String

    ''' <summary>
    ''' The lower and upper load bounds each carry their own Specified flag, so either end of the
    ''' range can be present alone. Nothing here checks that From is not above To.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=22)>
    Public Property axleLoadFromKg As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property axleLoadFromKgSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=23)>
    Public Property axleLoadToKg As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property axleLoadToKgSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=24)>
    Public Property brakeTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property brakeTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=25)>
    Public Property brakeType As String

    ''' <summary>
    ''' A named XmlElement on an array means each VehicleImageRecord is written as its own
    ''' vehicleImages element, side by side with no enclosing element. On read, all such elements
    ''' are gathered into one array.
    ''' </summary>
    <Serialization.XmlElementAttribute("vehicleImages", Form:=Schema.XmlSchemaForm.Unqualified, Order:=26)>
    Public Property vehicleImages() As VehicleImageRecord()

    ''' <summary>
    ''' Strings repeat the same way, with one kbaNumbers element per entry. The order of the array
    ''' entries is the order of the elements in the message.
    ''' </summary>
    <Serialization.XmlElementAttribute("kbaNumbers", Form:=Schema.XmlSchemaForm.Unqualified, Order:=27)>
    Public Property kbaNumbers() As String()

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=28)>
    Public Property fuelMixtureFormationTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property fuelMixtureFormationTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=29)>
    Public Property fuelMixtureFormationType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=30)>
    Public Property driveTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property driveTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=31)>
    Public Property driveType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=32)>
    Public Property bodyStyleKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property bodyStyleKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=33)>
    Public Property bodyStyle As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=34)>
    Public Property valves As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property valvesSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=35)>
    Public Property fuelTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property fuelTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=36)>
    Public Property fuelType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=37)>
    Public Property engineTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property engineTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=38)>
    Public Property engineType As String

    ''' <summary>
    ''' Power is given as a From/To pair in both horsepower and kilowatts. The four values are
    ''' independent fields, so none is computed from another here, and each may be absent on its
    ''' own.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=39)>
    Public Property horsePowerFrom As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property horsePowerFromSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=40)>
    Public Property horsePowerTo As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property horsePowerToSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=41)>
    Public Property kiloWattsFrom As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property kiloWattsFromSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=42)>
    Public Property kiloWattsTo As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property kiloWattsToSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=43)>
    Public Property cylinders As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property cylindersSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=44)>
    Public Property capacityCC As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property capacityCCSpecified As Boolean

    ''' <summary>
    ''' Decimal keeps the liter figure exact through the XML round trip: element text such as 1.9
    ''' becomes exactly 1.9 with no binary rounding.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=45)>
    Public Property capacityLiters As Decimal

    <Serialization.XmlIgnoreAttribute>
    Public Property capacityLitersSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=46)>
    Public Property aspirationKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property aspirationKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=47)>
    Public Property aspiration As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=48)>
    Public Property cylinderDesignKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property cylinderDesignKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=49)>
    Public Property cylinderDesign As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=50)>
    Public Property coolingTypeKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property coolingTypeKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=51)>
    Public Property coolingType As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=52)>
    Public Property tonnage As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property tonnageSpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=53)>
    Public Property axleConfigurationKey As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property axleConfigurationKeySpecified As Boolean

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=54)>
    Public Property axleConfiguration As String

    ''' <summary>
    ''' The nested engine, axle, cab, secondary type and wheel base lists come last, at Order 55 to
    ''' 59. Each is written as repeated elements of its own name.
    ''' </summary>
    <Serialization.XmlElementAttribute("engines", Form:=Schema.XmlSchemaForm.Unqualified, Order:=55)>
    Public Property engines As LinkageTargetEngine()

    <Serialization.XmlElementAttribute("axles", Form:=Schema.XmlSchemaForm.Unqualified, Order:=56)>
    Public Property axles As LinkageTargetAxle()

    <Serialization.XmlElementAttribute("cabs", Form:=Schema.XmlSchemaForm.Unqualified, Order:=57)>
    Public Property cabs As LinkageTargetCab()

    <Serialization.XmlElementAttribute("secondaryTypes", Form:=Schema.XmlSchemaForm.Unqualified, Order:=58)>
    Public Property secondaryTypes As LinkageTargetSecondaryType()

    ''' <summary>
    ''' This is the highest Order in the class, so a property added after it would take Order 60 to
    ''' keep the sequence unique.
    ''' </summary>
    <Serialization.XmlElementAttribute("wheelBases", Form:=Schema.XmlSchemaForm.Unqualified, Order:=59)>
    Public Property wheelBases As LinkageTargetWheelBase()

End Class

''' <summary>
''' Carries one node of an assembly group tree together with a count. Parent links are by id only,
''' so building a tree from a flat set of these records is left to the caller.
''' </summary>
<Serializable,
 GeneratedCode("svcutil", "4.8.3928.0"),
 DebuggerStepThrough,
 DesignerCategory("code"),
 Serialization.XmlTypeAttribute([Namespace]:="http://server.cat.tecdoc.net")>
Public Class AssemblyGroupFacetCount

    ''' <summary>
    ''' The node id has no Specified flag, so it is always written and reads as 0 when absent.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=0)>
    Public Property assemblyGroupNodeId As Long

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=1)>
    Public Property assemblyGroupName As String

    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=2)>
    Public Property assemblyGroupType As String

    ''' <summary>
    ''' parentNodeId is optional. If parentNodeIdSpecified is False after deserialization, the
    ''' message had no parent element, and the 0 held here must not be taken as a real parent id.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=3)>
    Public Property parentNodeId As Long

    <Serialization.XmlIgnoreAttribute>
    Public Property parentNodeIdSpecified As Boolean

    ''' <summary>
    ''' children is an Integer while count is a Long. Each has its own flag, so a node can report
    ''' one without the other.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=4)>
    Public Property children As Integer

    <Serialization.XmlIgnoreAttribute>
    Public Property childrenSpecified As Boolean

    ''' <summary>
    ''' Because countSpecified is separate, a zero count that the service actually sent reads back
    ''' with the flag True, unlike a missing count, which leaves the flag False.
    ''' </summary>
    <Serialization.XmlElementAttribute(Form:=Schema.XmlSchemaForm.Unqualified, Order:=5)>
    Public Property count As Long

    <Serialization.XmlIgnoreAttribute>
    Public Property countSpecified As Boolean

End Class

End Namespace
