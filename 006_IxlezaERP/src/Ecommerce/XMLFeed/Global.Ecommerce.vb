' Stores the settings of XML product-feed exports and saves them as XML text in a shared
' configuration value. ExportTypeConfiguration holds one export's options, with attributes used by
' a property grid, and turns itself to and from a single element through reflection in its XML
' property. ExportTypeConfigurations.List joins every configuration's element under one root for
' saving, and reads them back keyed by ID. Reading and writing both go through the same public
' properties, so a new property is saved and restored without further code.
Imports Ixleza.ElvaLia.Culture
Imports System.ComponentModel

Namespace Ecommerce.XMLFeed

Public Class ExportTypeConfiguration
    Inherits Config.ConfigurationBase

    ''' <summary>
    ''' ReadOnly, DisplayName, Category and Description only affect how the property grid shows the
    ''' value, so the reflection code below still sets ID when reading saved XML.
    ''' </summary>
    <[ReadOnly](True)>
    <DisplayName("ID")>
    <Category("Základní informace")>
    <Description("")>
    Public Property ID As Integer = -1

    <DisplayName("GUID")>
    <Category("Základní informace")>
    <Description("")>
    Public Property GUID As String = ""

    <DisplayName("Typ exportu")>
    <Category("Základní informace")>
    <Description("")>
    Public Property ExportType As XmlFeedType = XmlFeedType.HeurekaCZ

    <DisplayName("Název typu exportu")>
    <Category("Základní informace")>
    <Description("")>
    Public ReadOnly Property ExportTypeName As String
        Get
            ' Maps the enum to display text used by ToString; any value not listed here, including
            ' one added to the enum later, shows the Unknown marker.
            Select Case ExportType
                Case XmlFeedType.Zbozi
                    Return "Zbozi.cz"
                Case XmlFeedType.HeurekaCZ
                    Return "Heureka.cz"
                Case XmlFeedType.HeurekaSK
                    Return "Heureka.sk"
                Case XmlFeedType.NajNakupSK
                    Return "Najnakup.sk"
                Case XmlFeedType.Laximo
                    Return "Laximo"
                Case XmlFeedType.Google
                    Return "Google"
                Case XmlFeedType.Facebook
                    Return "Facebook"
                Case XmlFeedType.CeneoPL
                    Return "Ceneo.pl"
                Case XmlFeedType.GoogleMerchant
                    Return "Google Merchant"
                Case XmlFeedType.BaseLinker
                    Return "BaseLinker"
                Case Else
                    Return " ! Unknown ! "
            End Select
        End Get
    End Property

    <DisplayName("Jazyk exportované URL adresy")>
    <Category("Základní informace")>
    <Description("")>
    Public Property URLLanguage As Languages

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' NASTAVENÍ EXPORTU
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    <DisplayName("Počet produktů na soubor")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property AmountOfProductsPerFile As Integer = 50000

    <DisplayName("Celkový počet produktů")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property TotalAmountOfProducts As Integer = -1

    <DisplayName("Exportovat náhrady do popisu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportReplaces As Boolean = False

    <DisplayName("Exportovat náhrady do názvu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportReplacesToName As Boolean = False

    <DisplayName("Exportovat OE čísla")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportOEsOld As Boolean = False

    <DisplayName("Exportovat modely vozidel do popisu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportModels As XMLFeedModelsSetting = XMLFeedModelsSetting.DoNotExport

    <DisplayName("Oddělovač náhrad")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ReplacesSeparator As String = " / "

    <DisplayName("Zapisovat OE(Crossy) do popisu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportOECrossy As Boolean = False

    <DisplayName("Způsob dodání")>
    <Category("Nastavení exportu")>
    <Description("Dopravy oddělené čárkami. Možné hodnoty:
1) Zbozi.cz - CESKA_POSTA, DB_SCHENKER, DPD, DHL, DSV, FOFR, GEBRUDER_WEISS, GEIS, GLS, HDS, INTIME, MESSENGER, PPL, TNT, TOPTRANS, UPS, FEDEX, RABEN_LOGISTICS, RHENUS, VLASTNI_PREPRAVA, CESKA_POSTA_NA_POSTU, DPD_PICKUP, GEIS_POINT, GLS_PARCELSHOP, PPL_PARCELSHOP, TOPTRANS_DEPO, ULOZENKA, ZASILKOVNA, VLASTNI_VYDEJNI_MISTA
2) Heureka.cz - CESKA_POSTA, CESKA_POSTA_NA_POSTU, CESKA_POSTA_DOPORUCENA_ZASILKA, CSAD_LOGISTIK_OSTRAVA, DPD, DHL, DSV, FOFR, GEBRUDER_WEISS, GEIS, GLS, HDS, INTIME, PPL, SEEGMULLER, TNT, TOPTRANS, UPS, FEDEX, RABEN_LOGISTICS, ZASILKOVNA, DPD_PICKUP, ULOZENKA, VLASTNI_PREPRAVA")>
    Public Property Delivery As String = ""

    <DisplayName("Exportovat pouze položky se stavem")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportOnlyWithStocks As Boolean = False

    <DisplayName("Umožnit prodej přímo v externím katalogu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property DirectSale As Boolean = False


    <DisplayName("Použít identifikátor C")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property UseIdentifC As Boolean = False

    <DisplayName("Název produktu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property NameOfProduct As XmlFeedNameSetting = XmlFeedNameSetting.DefaultStyle

    <DisplayName("Popis produktu")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property DescriptionOfProduct As XmlFeedNameSetting = XmlFeedNameSetting.DefaultStyle

    <DisplayName("Nerozlišovat stavy na pobočkách a u dodavatelů")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property MergeStocks As Boolean = True

    <DisplayName("Zakázat exportovat EANy")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ProhibitExportEANs As Boolean = False

    <DisplayName("Exportovat kód zboží místo ID (POUZE GoogleMerchant)")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportArticleNumAsID As Boolean = False

    <DisplayName("V názvu nahradit kód zboží kódem TecDocu (jen pro TecDocové zboží)")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property UseTecDocCodeInName As Boolean = False


    <DisplayName("Deadline objednávky (HH:MM)")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property DeliveryTimeDeadline As String = ""

    <DisplayName("Stavy dodavatelů omezit jen na vybrané dodavatele")>
    <Category("Nastavení exportu")>
    <Description("IDčka dodavatelů oddělená čárkami")>
    Public Property FilterSuppliers As String = ""


    <DisplayName("Doba dodání (počet hodin)")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property DeliveryTime As Integer = 0

    <DisplayName("Exportovat dodatečné informace o produktu do vlastních elementů")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ExportAditionalInfo As Boolean = False

    <DisplayName("Zaměnit ID produktu v exportu za referenční ID")>
    <Category("Nastavení exportu")>
    <Description("")>
    Public Property ReplaceItemIDbyReferenceID As Boolean = False

    ''' <summary>
    ''' Browsable(False) hides this property from the grid, and the loops below skip it by name so
    ''' the serializer never reads or writes itself.
    ''' </summary>
    <Browsable(False)>
    Public Property XML As String
        Set(value As String)
            ' An empty string leaves every property at its current value.
            If value.Length > 0 Then
                ' XmlResolver is set before InnerXml in the initializer, so the parse loads no
                ' external resources.
                Dim x As New Xml.XmlDocument With {.XmlResolver = Nothing, .InnerXml = value}

                Dim t = Me.GetType
                For Each p In t.GetProperties()
                    If p.Name.ToString <> "XML" Then
                        Try
                            Dim pt = p.PropertyType
                            ' SelectSingleNode is relative to the document, so the root element
                            ' must be named ExportTypeConfiguration; otherwise this line throws
                            ' for every property and nothing changes.
                            Dim v = x.SelectSingleNode("ExportTypeConfiguration").Attributes(p.Name.ToString).Value
                            Dim val = Nothing
                            ' Enum.Parse takes either a member name or a number, so saved enum
                            ' text reads back whichever form the getter wrote.
                            If pt.IsEnum Then
                                val = [Enum].Parse(pt, v)
                            Else
                                val = System.Convert.ChangeType(v, pt)
                            End If
                            ' A missing attribute, a bad value or the read-only ExportTypeName
                            ' throws here or above; the empty Catch skips only that property,
                            ' which keeps its previous value.
                            p.SetValue(Me, val, Nothing)
                        Catch
                        End Try
                    End If
                Next p
            End If
        End Set
        Get
            Dim xmlDoc As New Xml.XmlDocument
            Dim itemAttribute As Xml.XmlAttribute
            Dim propertyName As String = ""

            'Root element
            Dim root As Xml.XmlElement = xmlDoc.CreateElement("ExportTypeConfiguration")

            'Properties
            Dim t = Me.GetType
            ' Each public property except XML becomes one attribute on the root element, including
            ' the read-only ExportTypeName, which the readers later fail to set and ignore.
            For Each p In t.GetProperties()
                If p.Name.ToString <> "XML" Then
                    propertyName = p.Name.ToString
                    itemAttribute = xmlDoc.CreateAttribute(propertyName)
                    ' The property value is an Object assigned to a String attribute value, so the
                    ' VB conversion decides the text, for example "True" for a Boolean.
                    itemAttribute.Value = p.GetValue(Me, Nothing)
                    root.Attributes.Append(itemAttribute)
                End If
            Next p

            xmlDoc.AppendChild(root)

            ' No XML declaration is added, so the result can be inserted as a fragment by
            ' ExportTypeConfigurations.
            Return xmlDoc.InnerXml
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' ID 3 with GUID "abc" gives "3: " followed by the ExportTypeName text and " (abc)".
        Return ID & ": " & ExportTypeName & " (" & GUID & ")"
    End Function

End Class

Public Class ExportTypeConfigurations
    ''' <summary>
    ''' The list is rebuilt from the configuration text on each Get, so changes to a returned list
    ''' persist only when a list is assigned back through Set.
    ''' </summary>
    Public Shared Property List As SortedList(Of Integer, ExportTypeConfiguration)
        Set(value As SortedList(Of Integer, ExportTypeConfiguration))
            Dim configDoc As New Xml.XmlDocument
            ' The declaration names the WINDOWS-1250 encoding in the saved text.
            Dim declaration As Xml.XmlDeclaration = configDoc.CreateXmlDeclaration("1.0", "WINDOWS-1250", Nothing)
            configDoc.AppendChild(declaration)

            Dim root As Xml.XmlElement = configDoc.CreateElement("ExportTypeConfigurations")

            ' SortedList yields values in key order, so elements are written by ascending key;
            ' only each item's ID attribute is saved, not the key it was stored under.
            For Each actionSetting In value.Values
                Dim xmlFragment As Xml.XmlDocumentFragment = configDoc.CreateDocumentFragment
                ' Each item's XML is one element without a declaration, which the fragment parses
                ' in the context of configDoc so it can be appended to root.
                xmlFragment.InnerXml = actionSetting.XML
                root.AppendChild(xmlFragment)
            Next

            configDoc.AppendChild(root)

            ' InnerXml of the whole document includes the declaration and replaces the stored
            ' ExportType text completely.
            Config.Configuration(Of Config.Global.Ecommerce.XMLFeed).O.ExportType = configDoc.InnerXml

        End Set
        Get
            Dim sll As New SortedList(Of Integer, ExportTypeConfiguration)

            Dim exportTypeXml = Config.Configuration(Of Config.Global.Ecommerce.XMLFeed).O.ExportType

            ' An empty stored value returns an empty list.
            If (exportTypeXml.Length > 0) Then

                Dim configDoc As New Xml.XmlDocument With {.XmlResolver = Nothing, .InnerXml = exportTypeXml}

                ' GetElementsByTagName matches every element with this name at any depth below the
                ' root.
                Dim lstList As Xml.XmlNodeList = configDoc.GetElementsByTagName("ExportTypeConfiguration")

                For Each xmlNode As Xml.XmlElement In lstList

                    Dim _Setting = New ExportTypeConfiguration()

                    Dim t = _Setting.GetType

                    For Each p In t.GetProperties()
                        If p.Name.ToString <> "XML" Then
                            Try
                                Dim pt = p.PropertyType
                                ' The null-conditional returns Nothing for a missing attribute;
                                ' Convert.ChangeType and Enum.Parse then throw for value types and
                                ' enums, so those keep their defaults, while a String property
                                ' such as GUID is set to Nothing.
                                Dim v = xmlNode.Attributes(p.Name.ToString)?.Value
                                Dim val = Nothing
                                If pt.IsEnum Then
                                    val = [Enum].Parse(pt, v)
                                Else
                                    val = System.Convert.ChangeType(v, pt)
                                End If
                                p.SetValue(_Setting, val, Nothing)
                            Catch
                            End Try
                        End If
                    Next p

                    ' The list is keyed by the parsed ID, so two stored entries with the same ID
                    ' make Add throw and the whole Get fails; an entry without an ID attribute is
                    ' keyed by the default -1.
                    sll.Add(_Setting.ID, _Setting)

                Next
            End If

            Return sll
        End Get
    End Property

End Class

End Namespace
