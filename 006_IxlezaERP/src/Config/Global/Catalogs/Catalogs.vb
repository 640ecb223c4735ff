' Defines the settings tree for external catalogs and lookup sources, with AllCatalogs as the root
' section. AllCatalogs exposes one read-only child per source, and each child is produced inside
' its getter by Configuration(Of T).Inherit(Me). Nearly every leaf property is a thin wrapper that
' passes a fixed numeric key and a default value to a typed GetValue… accessor of the
' Configuration base, and writes back under the same key with the matching SetValue… call.
' Enum-typed settings are stored as integers or through generic enum accessors, and the
' ComponentModel attributes tell a property grid how to caption, group, edit and convert each
' value. A few computed properties derive language values from stored strings, and TecRMI passes
' its licence text through Encryptor on every read and write.
Imports System.ComponentModel

Namespace Config.Global.Catalogs

    ''' <summary>
    ''' Konfigurace kategorie externích katalogů a číselníků 
    ''' </summary>
    Public Class AllCatalogs
        Inherits Configuration(Of AllCatalogs)

        ''' <summary>
        ''' Each catalog section is obtained by calling Configuration(Of T).Inherit(Me) in the
        ''' getter, not by reading a field, so every access asks Inherit again and the child is
        ''' derived from this AllCatalogs instance. The same pattern repeats for all seven sections
        ''' below. ExpandableClassConverter governs how the grid presents the nested section beneath
        ''' this entry.
        ''' </summary>
        <DisplayName("TecDOC - Katalog a vyhedávač náhradních dílů")>
        <Category("")>
        <Description("TecAlliance GmbH (Německo)")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property TecDoc As Config.[Global].Catalogs.TecDoc
            Get
                Return Configuration(Of TecDoc).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' The property is named Fulltext while its type is the FullText class declared further
        ''' down. The getter names the type explicitly through Configuration(Of FullText), so the
        ''' case difference does not matter to VB.
        ''' </summary>
        <DisplayName("Fulltext - Fulltextový vyhledávač")>
        <Category("")>
        <Description("Integrované řešení Ixleza")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Fulltext As FullText
            Get
                Return Configuration(Of FullText).Inherit(Me)
            End Get
        End Property

        <DisplayName("TecRMI - Servisní data k vozidlům")>
        <Category("")>
        <Description("TecAlliance GmbH (Německo)")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property TecRMI As Config.[Global].Catalogs.TecRMI
            Get
                Return Configuration(Of TecRMI).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Laximo and Levam carry the same description text but are separate classes with separate
        ''' keys. Changing one section's settings does not touch the other's keys.
        ''' </summary>
        <DisplayName("Laximo - Vyhledávání podle VIN")>
        <Category("")>
        <Description("Tovární katalogy výrobců automobilů s možností vyhledávání podle VIN (Ruská federace)")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Laximo As Config.[Global].Catalogs.Laximo
            Get
                Return Configuration(Of Laximo).Inherit(Me)
            End Get
        End Property

        <DisplayName("Levam - Vyhledávání podle VIN")>
        <Category("")>
        <Description("Tovární katalogy výrobců automobilů s možností vyhledávání podle VIN (Ruská federace)")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Levam As Config.[Global].Catalogs.Levam
            Get
                Return Configuration(Of Levam).Inherit(Me)
            End Get
        End Property

        <DisplayName("ACI - Karosářské díly")>
        <Category("")>
        <Description("Katalog karosářských dílů dodavatele ACI (Česká Republika)")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Aci As Config.[Global].Catalogs.ACI
            Get
                Return Configuration(Of ACI).Inherit(Me)
            End Get
        End Property

        <DisplayName("Ixleza - Smart Search")>
        <Category("")>
        <Description("Služba inteligentního rozpoznávání vzorů hledání")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property SmartSearch As Config.[Global].Catalogs.SmartSearch
            Get
                Return Configuration(Of Config.[Global].Catalogs.SmartSearch).Inherit(Me)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace katalogu a vyhledávače náhradních dílů TecDOC
    ''' </summary>
    Public Class TecDoc
        Inherits Configuration(Of TecDoc)

        ''' <summary>
        ''' The ATOS, Amazon and offline sections are each derived from this TecDoc instance via
        ''' Inherit(Me), so they sit one level below AllCatalogs.TecDoc in the tree. Nothing in this
        ''' class chooses between them; PrefferedSource only stores the preference.
        ''' </summary>
        <DisplayName("Konfigurace pro ATOS")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ConfigureATOS As TecDOCAtos
            Get
                Return Configuration(Of TecDOCAtos).Inherit(Me)
            End Get
        End Property

        <DisplayName("Konfigurace pro AMAZON cloud")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ConfigureAmazon As TecDOCAmazon
            Get
                Return Configuration(Of TecDOCAmazon).Inherit(Me)
            End Get
        End Property

        <DisplayName("Konfigurace OFF-LINE")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ConfigureOffline As TecDOCOffline
            Get
                Return Configuration(Of TecDOCOffline).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Stored as a plain integer under key 60005001. The getter returns GetValueInteger's
        ''' result where a TecDocDataSource is expected, relying on implicit integer-to-enum
        ''' conversion, and the setter passes the enum back as its integer value. The default is the
        ''' raw integer 3, not a named member, and EnumDescConverter turns the value into its
        ''' description for display.
        ''' </summary>
        <DisplayName("Preferovaný zdroj dat")>
        <Category("Zdroje dat")>
        <Description("Preferovaný zdroj dat pro získávání informací o adílech a vozidlech (změna vyžaduje restart klienta)")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property PrefferedSource As ElvaLia.Catalogs.TecDOC.TecDocDataSource
            Get
                Return GetValueInteger(60005001, 3)
            End Get
            Set(value As ElvaLia.Catalogs.TecDOC.TecDocDataSource)
                SetValueInteger(60005001, value)
            End Set
        End Property

        ''' <summary>
        ''' Language and the Languages list below hold plain strings such as "cs". DefaultLanguage
        ''' and SupportedLanguages turn these strings into ElvaLia.Culture.Languages values by
        ''' comparing them with lowercased enum member names.
        ''' </summary>
        <DisplayName("Výchozí jazyk")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Language As String
            Get
                Return GetValueString(61000092, "cs")
            End Get
            Set(value As String)
                SetValueString(61000092, value)
            End Set
        End Property

        <DisplayName("Podporované jazyky")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomEditor(CustomEditors.ValueStringListEditor)>
        <CustomConverter(CustomConverters.ValueStringListConverter)>
        Public Property Languages As List(Of String)
            Get
                Return GetValueStringList(61000002)
            End Get
            Set(value As List(Of String))
                SetValueStringList(61000002, value)
            End Set
        End Property

        ''' <summary>
        ''' Maps the Language string onto an ElvaLia.Culture.Languages member. It scans every enum
        ''' value and compares the member name with the setting, both lowercased with
        ''' ToLowerInvariant, and the first match wins and ends the loop. With the default "cs", a
        ''' member named cs in any casing is returned. A string that matches no member name, such as
        ''' "czech", leaves the result at _NA. There is no setter, so the value only follows
        ''' Language.
        ''' </summary>
        Public ReadOnly Property DefaultLanguage As ElvaLia.Culture.Languages
            Get
                Dim result As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA

                For Each lang As ElvaLia.Culture.Languages In GetType(ElvaLia.Culture.Languages).GetEnumValues()
                    If lang.ToString.ToLowerInvariant = Me.Language.ToLowerInvariant Then
                        result = lang
                        Exit For
                    End If
                Next

                Return result
            End Get
        End Property

        ''' <summary>
        ''' Collects every enum member whose lowercased name either appears in Languages or equals
        ''' the lowercased Language. The Contains check is an exact string match against the
        ''' lowercased member name, so a stored entry "DE" would not select a member named de,
        ''' whereas Language itself is lowercased before comparing. For example, Languages = {"de"}
        ''' with Language = "CS" yields the de and cs members in the order GetEnumValues returns
        ''' them, not in list order. Or evaluates both sides for each member.
        ''' </summary>
        <Obsolete>
        Public ReadOnly Property SupportedLanguages As List(Of ElvaLia.Culture.Languages)
            Get
                Dim result = New List(Of ElvaLia.Culture.Languages)

                For Each lang As ElvaLia.Culture.Languages In GetType(ElvaLia.Culture.Languages).GetEnumValues()
                    If Me.Languages.Contains(lang.ToString.ToLowerInvariant) Or Me.Language.ToLowerInvariant.Equals(lang.ToString.ToLowerInvariant) Then
                        result.Add(lang)
                    End If
                Next

                Return result
            End Get
        End Property

        ''' <summary>
        ''' UseBrandsFilter and UseTecDocInsideInformationSystem below both default to False. Unlike
        ''' the neighbouring settings, they carry no DisplayName, Category or Description
        ''' attributes.
        ''' </summary>
        Public Property UseBrandsFilter As Boolean
            Get
                Return GetValueBoolean(60000005, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(60000005, value)
            End Set
        End Property

        Public Property UseTecDocInsideInformationSystem As Boolean
            Get
                Return GetValueBoolean(60000006, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(60000006, value)
            End Set
        End Property

        ''' <summary>
        ''' This Boolean switch sits under key 60000007, next to the two URL settings under 60000008
        ''' and 60000108. All three are independent values and are not checked against each other
        ''' here.
        ''' </summary>
        <DisplayName("On-Line (aktivace pro rozhraní IS)")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property ActiveTecDocAccessViaEshop As Boolean
            Get
                Return GetValueBoolean(60000007, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(60000007, value)
            End Set
        End Property

        ''' <summary>
        ''' The URL is kept as a free string with an empty default. No format or reachability check
        ''' is made when it is set.
        ''' </summary>
        Public Property IxlezaEshopURL As String
            Get
                Return GetValueString(60000008, "")
            End Get
            Set(value As String)
                SetValueString(60000008, value)
            End Set
        End Property

        Public Property IxlezaCustomURL As String
            Get
                Return GetValueString(60000108, "")
            End Get
            Set(value As String)
                SetValueString(60000108, value)
            End Set
        End Property

        ''' <summary>
        ''' Profil zdrojového navigovacího stromu pro eshop 
        ''' </summary>
        <CustomEditor(CustomEditors.TecdocNavigationTreeSelectorEditor)>
        <CustomConverter(CustomConverters.TecdocNavigationTreeSelectorConverter)>
        <Category("Navigation tree")>
        Public Property NavigationTreeWeb As Integer
            Get
                ' The four navigation-tree profiles and ReverseApproachTreeClient share the same
                ' selector editor and converter pair and all pass -2 as the default. They differ
                ' only in key, so each can point at its own profile.
                Return GetValueInteger(60000115, -2)
            End Get
            Set(value As Integer)
                SetValueInteger(60000115, value)
            End Set
        End Property

        ''' <summary>
        ''' Profil zdrojového pro Use Vehicles eshop 
        ''' </summary>
        <CustomEditor(CustomEditors.TecdocNavigationTreeSelectorEditor)>
        <CustomConverter(CustomConverters.TecdocNavigationTreeSelectorConverter)>
        <Category("Navigation tree")>
        Public Property NavigationTreeWebCommercialVehicles As Integer
            Get
                ' Shares its summary text with NavigationTreeWebMotorcycles but reads key 8110843,
                ' while that property reads 8110844. The two settings are therefore kept apart.
                Return GetValueInteger(8110843, -2)
            End Get
            Set(value As Integer)
                SetValueInteger(8110843, value)
            End Set
        End Property

        ''' <summary>
        ''' Profil zdrojového pro Use Vehicles eshop 
        ''' </summary>
        <CustomEditor(CustomEditors.TecdocNavigationTreeSelectorEditor)>
        <CustomConverter(CustomConverters.TecdocNavigationTreeSelectorConverter)>
        <Category("Navigation tree")>
        Public Property NavigationTreeWebMotorcycles As Integer
            Get
                Return GetValueInteger(8110844, -2)
            End Get
            Set(value As Integer)
                SetValueInteger(8110844, value)
            End Set
        End Property

        ''' <summary>
        ''' Profil zdrojového navigovacího stromu pro desktopového klienta
        ''' </summary>
        <CustomEditor(CustomEditors.TecdocNavigationTreeSelectorEditor)>
        <CustomConverter(CustomConverters.TecdocNavigationTreeSelectorConverter)> _
        <Category("Navigation tree")>
        Public Property NavigationTreeClient As Integer
            Get
                ' The desktop-client profile uses key 60000116, directly after the web profile's
                ' 60000115. The default is the same -2.
                Return GetValueInteger(60000116, -2)
            End Get
            Set(value As Integer)
                SetValueInteger(60000116, value)
            End Set
        End Property

        ''' <summary>
        ''' Profil zdrojového pro obrácený průchod 
        ''' </summary>
        <DisplayName("Profil pro zobrazení obráceného půchodu stromem")>
        <Category("Navigation tree")>
        <Description("")>
        <CustomEditor(CustomEditors.TecdocNavigationTreeSelectorEditor)>
        <CustomConverter(CustomConverters.TecdocNavigationTreeSelectorConverter)>
        Public Property ReverseApproachTreeClient As Integer
            Get
                ' Of the tree-profile settings, only this one declares DisplayName and Description
                ' attributes. Its value handling is identical to the others: an integer under
                ' 8110916 with default -2.
                Return GetValueInteger(8110916, -2)
            End Get
            Set(value As Integer)
                SetValueInteger(8110916, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace zdroje dat TecDOC - ATOS 
    ''' </summary>
    Public Class TecDOCAtos
        Inherits Configuration(Of TecDOCAtos)

        ''' <summary>
        ''' ID zákazníka  
        ''' </summary>
        <DisplayName("ID zákazníka")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Provider As String
            Get
                ' The customer ID is a string whose default is the text "0", not a number. Any
                ' numeric use needs a conversion by the caller.
                Return GetValueString(60000001, "0")
            End Get
            Set(value As String)
                SetValueString(60000001, value)
            End Set
        End Property

        ''' <summary>
        ''' Jazyk katalogu 
        ''' </summary>
        <DisplayName("Výchozí jazyk")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Language As String
            Get
                ' ATOS keeps its language settings under its own 600000xx keys: Language under
                ' 60000002 and Languages under 60000092. These are separate from the offline
                ' section's keys and from the top-level TecDoc keys.
                Return GetValueString(60000002, "cs")
            End Get
            Set(value As String)
                SetValueString(60000002, value)
            End Set
        End Property

        ''' <summary>
        ''' Podporované jazyky (pokud nejsou definovany, pouzije se defaultní jazyk)
        ''' </summary>
        <DisplayName("Podporované jazyky")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomEditor(CustomEditors.ValueStringListEditor)>
        <CustomConverter(CustomConverters.ValueStringListConverter)>
        Public Property Languages As List(Of String)
            Get
                Return GetValueStringList(60000092)
            End Get
            Set(value As List(Of String))
                SetValueStringList(60000092, value)
            End Set
        End Property

        ''' <summary>
        ''' Země katalogu 
        ''' </summary>
        <DisplayName("Země")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Country As String
            Get
                ' Country is a free string defaulting to "CZ" and is not validated against any
                ' country list here. This differs from TecRMI.Country, which is typed as
                ' ElvaLia.Culture.Countries.
                Return GetValueString(60000003, "CZ")
            End Get
            Set(value As String)
                SetValueString(60000003, value)
            End Set
        End Property

        ''' <summary>
        ''' Země katalogu - id země.
        ''' <br>!!!POZOR!!!Tato hodnota je již zastaralá, je ponechána pro kompatibilitu. </br>
        ''' <br>Pro nastavení země používat jméno země v parametru <seea cref="Country"/>.</br>
        ''' </summary>
        ''' <remarks>!!!NEPOUŽÍVAT!!!</remarks>
        <DisplayName("Země (skupina)")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property CountryGroup As String
            Get
                Return GetValueString(60000004, "EG")
            End Get
            Set(value As String)
                SetValueString(60000004, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace zdroje dat TecDOC - Amazon 
    ''' </summary>
    Public Class TecDOCAmazon
        Inherits Configuration(Of TecDOCAmazon)

        ''' <summary>
        ''' ID zákazníka  
        ''' </summary>
        <DisplayName("ID zákazníka")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Provider As String
            Get
                ' The first five settings of this class parallel those of TecDOCAtos, using keys
                ' in the 610000xx range instead of 600000xx. Here Language and Languages take
                ' 61000092 and 61000002, the reverse of the ATOS pairing. The class then adds a
                ' document URL, end-user credentials and number-plate search options.
                Return GetValueString(61000001, "0")
            End Get
            Set(value As String)
                SetValueString(61000001, value)
            End Set
        End Property

        ''' <summary>
        ''' Jazyk katalogu 
        ''' </summary>
        <DisplayName("Výchozí jazyk")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Language As String
            Get
                Return GetValueString(61000092, "cs")
            End Get
            Set(value As String)
                SetValueString(61000092, value)
            End Set
        End Property

        ''' <summary>
        ''' Podporované jazyky (pokud nejsou definovany, pouzije se defaultní jazyk)
        ''' </summary>
        <DisplayName("Podporované jazyky")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomEditor(CustomEditors.ValueStringListEditor)>
        <CustomConverter(CustomConverters.ValueStringListConverter)>
        Public Property Languages As List(Of String)
            Get
                Return GetValueStringList(61000002)
            End Get
            Set(value As List(Of String))
                SetValueStringList(61000002, value)
            End Set
        End Property

        ''' <summary>
        ''' Země katalogu 
        ''' </summary>
        <DisplayName("Země")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Country As String
            Get
                Return GetValueString(61000003, "CZ")
            End Get
            Set(value As String)
                SetValueString(61000003, value)
            End Set
        End Property

        ''' <summary>
        ''' Země katalogu - id země.
        ''' <br>!!!POZOR!!!Tato hodnota je již zastaralá, je ponechána pro kompatibilitu. </br>
        ''' <br>Pro nastavení země používat jméno země v parametru <seea cref="Country"/>.</br>
        ''' </summary>
        ''' <remarks>!!!NEPOUŽÍVAT!!!</remarks>
        <DisplayName("Země (skupina)")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property CountryGroup As String
            Get
                Return GetValueString(61000004, "EG")
            End Get
            Set(value As String)
                SetValueString(61000004, value)
            End Set
        End Property

        ''' <summary>
        ''' Adresa pro přístup k souborům 
        ''' </summary>
        <DisplayName("Adresa souborů")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property DocumentsUrl As String
            Get
                ' The document address uses key 8110565, outside the 610000xx range of the other
                ' Amazon settings, and defaults to an empty string.
                Return GetValueString(8110565, "")
            End Get
            Set(value As String)
                SetValueString(8110565, value)
            End Set
        End Property

        ''' <summary>
        ''' The end-user login and its password sit under consecutive keys 61000110 and 61000111.
        ''' PasswordPropertyText on the password affects only how the grid displays it; the getter
        ''' returns whatever GetValueString yields.
        ''' </summary>
        <DisplayName("Koncový uživatel (login)")>
        <Category("Zdroje dat")>
        <Description("Potřeba pro některé funkce jako je hledání podle SPZ v některých zemích")>
        Public Property EndUserLogin As String
            Get
                Return GetValueString(61000110, "")
            End Get
            Set(value As String)
                SetValueString(61000110, value)
            End Set
        End Property

        <DisplayName("Koncový uživatel (heslo)")>
        <Category("Zdroje dat")>
        <Description("Potřeba pro některé funkce jako je hledání podle SPZ v některých zemích")>
        <PasswordPropertyText>
        Public Property EndUserLoginPassword As String
            Get
                Return GetValueString(61000111, "")
            End Get
            Set(value As String)
                SetValueString(61000111, value)
            End Set
        End Property

        ''' <summary>
        ''' The number-plate flag and the list of supported plate systems are separate settings.
        ''' Nothing in this class links them, so a list can be stored while the flag is False.
        ''' </summary>
        <DisplayName("Hledání podle SPZ vozidla")>
        <Category("Zdroje dat")>
        <Description("Služba musí být aktivována pro danou licenci na straně TecAlliance GmbH")>
        Public Property NumberPlateSearch As Boolean
            Get
                Return GetValueBoolean(61000112, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(61000112, value)
            End Set
        End Property

        <DisplayName("Hledání podle SPZ vozidla (podporované systémy)")>
        <Category("Zdroje dat")>
        <Description("Služba musí být aktivována pro danou licenci na straně TecAlliance GmbH")>
        <CustomEditor(CustomEditors.MultiEnumItemPropertyEditor)>
        Public Property NumberPlateSearchSources As List(Of ElvaLia.Data.TecDOC.Vehicles.VehicleNumperPlateSystem)
            Get
                ' The list of plate systems goes through the generic
                ' GetValueEnumList/SetValueEnumList pair under one key, 61000113. It is edited
                ' with MultiEnumItemPropertyEditor.
                Return GetValueEnumList(Of ElvaLia.Data.TecDOC.Vehicles.VehicleNumperPlateSystem)(61000113)
            End Get
            Set(value As List(Of ElvaLia.Data.TecDOC.Vehicles.VehicleNumperPlateSystem))
                SetValueEnumList(Of ElvaLia.Data.TecDOC.Vehicles.VehicleNumperPlateSystem)(61000113, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace zdroje dat TecDOC - OFFLINE 
    ''' </summary>
    Public Class TecDOCOffline
        Inherits Configuration(Of TecDOCOffline)

        ''' <summary>
        ''' Jazyk databáze 
        ''' </summary>
        <DisplayName("Výchozí jazyk")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Language As String
            Get
                ' The offline source keeps its own language keys, 60005184 and 60005185. These sit
                ' in the same 600051xx range as the connection settings 60005101 to 60005104
                ' below.
                Return GetValueString(60005184, "cs")
            End Get
            Set(value As String)
                SetValueString(60005184, value)
            End Set
        End Property

        ''' <summary>
        ''' Podporované jazyky (pokud nejsou definovany, pouzije se defaultní jazyk) 
        ''' </summary>
        <DisplayName("Podporované jazyky")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomEditor(CustomEditors.ValueStringListEditor)>
        <CustomConverter(CustomConverters.ValueStringListConverter)>
        Public Property Languages As List(Of String)
            Get
                Return GetValueStringList(60005185)
            End Get
            Set(value As List(Of String))
                SetValueStringList(60005185, value)
            End Set
        End Property

        ''' <summary>
        ''' Adresa SQL serveru 
        ''' </summary>
        <DisplayName("Server")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property SourceOffLineServer As String
            Get
                ' Server, database name, login and password together describe the SQL Server
                ' connection for offline data, and each is stored as its own string. No connection
                ' string is assembled or tested in this class.
                Return GetValueString(60005101, "")
            End Get
            Set(value As String)
                SetValueString(60005101, value)
            End Set
        End Property

        ''' <summary>
        ''' Název databáze  
        ''' </summary>
        <DisplayName("Název databáze")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property SourceOffLineDatabaseName As String
            Get
                Return GetValueString(60005102, "")
            End Get
            Set(value As String)
                SetValueString(60005102, value)
            End Set
        End Property

        ''' <summary>
        ''' Přihlašovací jméno 
        ''' </summary>
        <DisplayName("Uživatelské jméno")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property SourceOffLineLogin As String
            Get
                Return GetValueString(60005103, "")
            End Get
            Set(value As String)
                SetValueString(60005103, value)
            End Set
        End Property

        ''' <summary>
        ''' Přihlašovací heslo 
        ''' </summary>
        <PasswordPropertyText(True)>
        <DisplayName("Heslo")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property SourceOffLinePassword As String
            Get
                ' PasswordPropertyText(True) asks the grid to mask the value. Storage and
                ' retrieval go through the same string accessors as the other fields.
                Return GetValueString(60005104, "")
            End Get
            Set(value As String)
                SetValueString(60005104, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace zdroje dat Laximo 
    ''' </summary>
    Public Class Laximo
        Inherits Configuration(Of Laximo)

        ''' <summary>
        ''' Název souboru s certifikátem      
        ''' </summary>
        <DisplayName("Název souboru certifikátu")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property CertificateFileName As String
            Get
                ' The certificate file name and its password are separate string settings. This
                ' class only stores them; it does not load or open the certificate file.
                Return GetValueString(8110567, "")
            End Get
            Set(value As String)
                SetValueString(8110567, value)
            End Set
        End Property

        ''' <summary>
        ''' Heslo pro čtení certifikátu    
        ''' </summary>
        <PasswordPropertyText(True)>
        <DisplayName("Heslo k certifikátu")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property CertificatePassword As String
            Get
                Return GetValueString(8110568, "")
            End Get
            Set(value As String)
                SetValueString(8110568, value)
            End Set
        End Property

        ''' <summary>
        ''' Jazyk katalogu 
        ''' </summary>
        <DisplayName("Výchozí jazyk")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property LanguageCode As String
            Get
                ' The property is named LanguageCode here, unlike the Language properties of the
                ' TecDOC sections, and it defaults to "cs" under key 8110569.
                Return GetValueString(8110569, "cs")
            End Get
            Set(value As String)
                SetValueString(8110569, value)
            End Set
        End Property

        <DisplayName("Login")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Login As String
            Get
                Return GetValueString(8110570, "")
            End Get
            Set(value As String)
                SetValueString(8110570, value)
            End Set
        End Property

        <DisplayName("Password")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property Password As String
            Get
                Return GetValueString(8110571, "")
            End Get
            Set(value As String)
                SetValueString(8110571, value)
            End Set
        End Property

        ''' <summary>
        ''' Výchozí hodnota indikující způsob autentifikace vůči vzdálené službě. 
        ''' </summary>
        <DisplayName("Způsob ověřování")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property AuthMode As String
            Get
                ' The authentication mode is a free string with an empty default. No enum or
                ' allowed set constrains it here.
                Return GetValueString(8110572, "")
            End Get
            Set(value As String)
                SetValueString(8110572, value)
            End Set
        End Property

        <DisplayName("Výchozí zobrazení konstrukčních skupin")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property DefaultViewMode As Ixleza.ERP.Entities.Laximo.VehicleDetail.ViewModes
            Get
                ' The view mode is persisted as an integer and converted implicitly to
                ' VehicleDetail.ViewModes. The default 0 becomes whichever member has value 0, or
                ' an unnamed value if none does.
                Return GetValueInteger(8110576, 0)
            End Get
            Set(value As Ixleza.ERP.Entities.Laximo.VehicleDetail.ViewModes)
                SetValueInteger(8110576, value)
            End Set
        End Property

        <DisplayName("Způsob crossu produktů")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property LaximoProductsCrossMethod As Ixleza.ERP.Entities.Laximo.AftermarketParts.CrossSources
            Get
                ' The cross method default is the raw integer 1, converted implicitly to
                ' AftermarketParts.CrossSources. The setter stores the enum's integer value back
                ' under 8110786.
                Return GetValueInteger(8110786, 1)
            End Get
            Set(value As Ixleza.ERP.Entities.Laximo.AftermarketParts.CrossSources)
                SetValueInteger(8110786, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds an API key, a separate embedded key, a flag for embedded mode and a default view mode.
    ''' Which key applies when UseEmbeddedMode is True is left to the code that reads these
    ''' settings.
    ''' </summary>
    Public Class Levam
        Inherits Configuration(Of Levam)

        ''' <summary>
        ''' Api klíč    
        ''' </summary>
        <DisplayName("API klíč")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property ApiKey As String
            Get
                Return GetValueString(8110769, "")
            End Get
            Set(value As String)
                SetValueString(8110769, value)
            End Set
        End Property

        ''' <summary>
        ''' Embedded klíč    
        ''' </summary>
        <DisplayName("Embedded klíč")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property EmbeddedKey As String
            Get
                Return GetValueString(8110884, "")
            End Get
            Set(value As String)
                SetValueString(8110884, value)
            End Set
        End Property

        ''' <summary>
        ''' Použít embedded režim
        ''' </summary>
        <DisplayName("Použít embedded režim")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property UseEmbeddedMode As Boolean
            Get
                Return GetValueBoolean(8110897, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110897, value)
            End Set
        End Property

        <DisplayName("Výchozí zobrazení konstrukčních skupin")>
        <Category("Zdroje dat")>
        <Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property DefaultViewMode As Ixleza.ERP.Entities.Levam.VehicleDetail.ViewModes
            Get
                ' This setting is the same integer-backed pattern as Laximo.DefaultViewMode, but
                ' it uses key 8110795 and the Levam VehicleDetail.ViewModes type. The two view
                ' modes are therefore stored separately.
                Return GetValueInteger(8110795, 0)
            End Get
            Set(value As Ixleza.ERP.Entities.Levam.VehicleDetail.ViewModes)
                SetValueInteger(8110795, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace zdroje dat ACI 
    ''' </summary>
    Public Class ACI
        Inherits Configuration(Of ACI)

        ''' <summary>
        ''' Přihlašovací jméno      
        ''' </summary>
        <DisplayName("Přihlašovací jméno (webová služba)")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property WSLogin As String
            Get
                ' The web-service login and password use keys 8110573 and 8110574, and
                ' RemoteControlPassword uses 8110575. All three are plain string settings with
                ' empty defaults.
                Return GetValueString(8110573, "")
            End Get
            Set(value As String)
                SetValueString(8110573, value)
            End Set
        End Property

        ''' <summary>
        ''' Přihlašovací heslo     
        ''' </summary>
        <DisplayName("Heslo (webová služba)")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property WSPassword As String
            Get
                Return GetValueString(8110574, "")
            End Get
            Set(value As String)
                SetValueString(8110574, value)
            End Set
        End Property

        ''' <summary>
        ''' Přihlašovací heslo     
        ''' </summary>
        <DisplayName("Heslo pro vzdálený přístup")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property RemoteControlPassword As String
            Get
                Return GetValueString(8110575, "")
            End Get
            Set(value As String)
                SetValueString(8110575, value)
            End Set
        End Property

        ''' <summary>
        ''' Implicitní kontakt, na kterého se budou vystavovat zakázky 
        ''' </summary>
        <[Browsable](True)>
        <DisplayName("ID kontaktu v adresáři")>
        <Category("Zdroje dat")>
        <Description("")>
        Public Property ContactID As Integer
            Get
                ' The contact ID is an integer defaulting to -1 rather than 0. Browsable(True)
                ' explicitly keeps it visible in the grid.
                Return GetValueInteger(8110724, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(8110724, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace fulltextu 
    ''' </summary>
    Public Class FullText
        Inherits Configuration(Of FullText)

        ''' <summary>
        ''' These member values are the integers actually persisted under key 109129. Renumbering
        ''' them would change how already stored settings are read back.
        ''' </summary>
        Public Enum FullTextMode As Integer
            Microsoft_Engine = 0
            Ixleza_Engine = 14
        End Enum

        ''' <summary>
        ''' Použitý fulltextový engine 
        ''' </summary>
        <DisplayName("Full text mode")>
        <Description("Used fulltext engine.")>
        <[ReadOnly](False)>
        Public Property Mode As FullTextMode
            Get
                ' The default Microsoft_Engine is passed as its integer 0. A stored integer other
                ' than 0 or 14 still converts to FullTextMode without error but matches neither
                ' member.
                Return GetValueInteger(109129, FullTextMode.Microsoft_Engine)
            End Get
            Set(value As FullTextMode)
                SetValueInteger(109129, value)
            End Set
        End Property


        ''' <summary>
        ''' The change-tracker switch defaults to False under key 109130. It has no display
        ''' attributes, unlike the index-generator settings that follow.
        ''' </summary>
        Public Property ChangeTrackerEnabled As Boolean
            Get
                Return GetValueBoolean(109130, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(109130, value)
            End Set
        End Property

        <[Browsable](True)>
        <CustomEditor(CustomEditors.MultiLanguagePropertyEditor)>
        <CustomConverter(CustomConverters.MultiLanguagePropertyConverter)>
        <DisplayName("Podporované jazyky")>
        <Category("Generátor indexu")>
        <Description("(při změně hodnoty je potřeba zahrnutí změn generovat index znovu)")>
        Public Property SupportedLanguages As List(Of ElvaLia.Culture.Languages)
            Get
                ' Reads the language list stored under 109139 and appends O.DefaultLanguage when
                ' the list lacks it. A stored list without that language comes back with it added
                ' at the end, while a list that already contains it is returned unchanged. The
                ' setter writes exactly the list it is given.
                Dim getval = GetValueLanguageList(109139)

                If Not getval.Contains(O.DefaultLanguage) Then getval.Add(O.DefaultLanguage)
                Return getval
            End Get
            Set(value As List(Of ElvaLia.Culture.Languages))
                SetValueLanguageList(109139, value)
            End Set
        End Property

        <[Browsable](True)>
        <CustomEditor(CustomEditors.LanguagePropertyEditor)>
        <CustomConverter(CustomConverters.LanguagePropertyConverter)>
        <DisplayName("Výchozí jazyk")>
        <Category("Generátor indexu")>
        <Description("(při změně hodnoty je potřeba zahrnutí změn generovat index znovu)")>
        Public Property DefaultLanguage As ElvaLia.Culture.Languages
            Get
                ' The default handed to GetValueInteger is the DefaultLanguage of
                ' Localization.CountryOptions.O, converted to its integer. Until a value is stored
                ' under 109140, the index language therefore follows the country options. The
                ' setter stores the enum as an integer.
                Return GetValueInteger(109140, Global.Ixleza.ERP.Config.[Global].Localization.CountryOptions.O.DefaultLanguage)
            End Get
            Set(value As ElvaLia.Culture.Languages)
                SetValueInteger(109140, value)
            End Set
        End Property

        <DisplayName("Zahrnout katalogové číslo")>
        <Category("Generátor indexu")>
        <Description("(při změně hodnoty je potřeba zahrnutí změn generovat index znovu)")>
        Public Property IncludeProductCode As Boolean
            Get
                ' IncludeProductCode and IncludeTecDocCode are independent flags, both False by
                ' default. Both affect what goes into the generated index.
                Return GetValueBoolean(109151, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(109151, value)
            End Set
        End Property

        <DisplayName("Zahrnout číslo TecDOC")>
        <Category("Generátor indexu")>
        <Description("(při změně hodnoty je potřeba zahrnutí změn generovat index znovu)")>
        Public Property IncludeTecDocCode As Boolean
            Get
                Return GetValueBoolean(109152, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(109152, value)
            End Set
        End Property

        <DisplayName("Omezit výsledky hledání fulltextem v eshopu")>
        <Category("Uživatelské prostředí")>
        <Description("Omezit výsledky hledání fulltextm v eshopu na zadaný počet řádků (0=neomezovat)")>
        Public Property LimitFulltextResults As Integer
            Get
                ' The default is 500 rows. The setter stores the given integer unchanged under
                ' 8110518.
                Return GetValueInteger(8110518, 500)
            End Get
            Set(value As Integer)
                SetValueInteger(8110518, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Konfigurace RMI 
    ''' </summary>
    Public Class TecRMI
        Inherits Configuration(Of TecRMI)

        ''' <summary>
        ''' Licenční text pro RMI    
        ''' </summary>
        Public Property LicenceStringID As String
            Get
                ' The licence string is kept encrypted. The getter reads the raw value under key
                ' 1100 with GetValueNString and decrypts it with Encryptor, and the setter
                ' encrypts before SetValueNString. Both directions use the same key string, which
                ' is required for a stored licence to decrypt back to what was set.
                Return ElvaLia.Security.Cryptography.Encryptor.Decrypt(GetValueNString(1100, ""), "YOUR_PROTECT_KEY")
            End Get
            Set(value As String)
                Me.SetValueNString(1100, ElvaLia.Security.Cryptography.Encryptor.Encrypt(value, "YOUR_PROTECT_KEY"))
            End Set
        End Property

        ''' <summary>
        ''' Informační text pro demo verzi licence    
        ''' </summary>
        <DisplayName("Informační text demo licence")>
        <Category("")>
        <Description("Text, zobrazený v rozhraní servisních dat, pokud má přihlášený zákazník dostupnou pouze demo licenci.")>
        <CustomEditor(CustomEditors.ValueLongStringListEditor)>
        <CustomConverter(CustomConverters.ValueLongStringListConverter)>
        Public Property DemoVersionText As String
            Get
                ' Like the licence, this text uses the N-string accessors rather than
                ' GetValueString, but it is stored without passing through Encryptor. The
                ' long-string list editor and converter are used to edit a single String value.
                Return GetValueNString(1101, "")
            End Get
            Set(value As String)
                SetValueNString(1101, value)
            End Set
        End Property

        <DisplayName("Společnost")>
        <Category("Licence")>
        <Description("")>
        Public Property Company As String
            Get
                ' Company, user name and password form the licence group under keys 500010001 to
                ' 500010003. Each is a plain string setting with an empty default.
                Return GetValueString(500010001, "")
            End Get
            Set(value As String)
                SetValueString(500010001, value)
            End Set
        End Property

        <DisplayName("Uživatel")>
        <Category("Licence")>
        <Description("")>
        Public Property UserName As String
            Get
                Return GetValueString(500010002, "")
            End Get
            Set(value As String)
                SetValueString(500010002, value)
            End Set
        End Property

        <DisplayName("Heslo")>
        <Category("Licence")>
        <Description("")>
        Public Property Password As String
            Get
                Return GetValueString(500010003, "")
            End Get
            Set(value As String)
                SetValueString(500010003, value)
            End Set
        End Property

        <DisplayName("Země")>
        <Category("Licence")>
        <Description("")>
        <CustomEditor(CustomEditors.CountrySelectorEditor)>
        <CustomConverter(CustomConverters.CountrySelectorConverter)>
        Public Property Country As ElvaLia.Culture.Countries
            Get
                ' Unlike the integer-backed enums above, Country uses the generic
                ' GetValueEnum/SetValueEnum pair with Countries._notset as its default. The
                ' country selector editor and converter handle its display.
                Return GetValueEnum(Of ElvaLia.Culture.Countries)(500010004, ElvaLia.Culture.Countries._notset)
            End Get
            Set(value As ElvaLia.Culture.Countries)
                SetValueEnum(Of ElvaLia.Culture.Countries)(500010004, value)
            End Set
        End Property

    End Class

End Namespace
