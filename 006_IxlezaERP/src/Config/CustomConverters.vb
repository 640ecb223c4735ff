Namespace Config
''' <summary>
''' Members take implicit values from 0 in order, so ValueDateTimeConverter is 0 and
''' OrderNumberingConverter is 55. Inserting a name anywhere but the end shifts every later value,
''' which changes any number already stored.
''' </summary>
Public Enum CustomConverters
    ''' <summary>
    ''' Square brackets only escape the identifier, so code still names this member
    ''' ValueDateTimeConverter, and with no explicit type the enum's underlying type is Integer.
    ''' </summary>
    [ValueDateTimeConverter]
    ValueStringListConverter
    ValueSQLStringListConverter
    ValueLongStringListConverter
    ValueGUIDConverter
    QualityLevelConverter
    UsersConverter
    ExternalTransportPairingConverter
    BaseLinkerMultiStatusPropertyConverter
    BaseLinkerStatusPropertyConverter
    LanguagePropertyConverter
    ''' <summary>
    ''' This is a separate member with value 11, one above LanguagePropertyConverter at 10, so the
    ''' two never compare equal.
    ''' </summary>
    LanguagePropertyConverterWithDefault
    MultiLanguagePropertyConverter
    MultiCurrencyPropertyConverter
    LogisticDeviceConverter
    EmailAddressByBranchConverter
    ServiceSelectorConverter
    SMTPTesterConverter
    XMLFeedEshopSelectorConverter
    XMLFeedTypeSelectorConverter
    TransportSelectorConverter
    BranchSelectorConverter
    VATSelectorConverter
    MeasureUnitsSelectorConverter
    MultiWarehouseSelectorConverter
    WarehouseSelectorConverter
    ProjectCategorySelectorConverter
    SupplierSelectorConverter
    ProductGroupSelectorConverter
    PriceLevelSelectorConverter
    PriceAreasSelectorConverter
    IPBlackListSelectorConverter
    IPWhiteListSelectorConverter
    SecondaryDatabasesConverter
    TecdocNavigationTreeSelectorConverter
    CountrySelectorConverter
    CountryMultiSelectorConverter
    ''' <summary>
    ''' Counting from 0, this member's value is 37, which is 46 minus 9 for the first member's
    ''' position.
    ''' </summary>
    LocalizedStringConverter
    ExpandableClassConverter
    EnumDescConverter
    PrintReportSelectorConverter
    FileSystemConverter
    VATRatesConverter
    SCONTOProfilesConverter
    AlternativeCurrencyPropertyConverter
    HTMLConverterLocalizable
    RoundingOtherCurrenciesConverter
    XMLConverterLocalizable
    GroupsTypeConfigurationConverter
    SitemapTypeConfigurationConverter
    XMLFeedExportTypeConfigurationConverter
    XMLFeedEshopConfigurationConverter
    ''' <summary>
    ''' Renaming a member keeps its number but changes its text, so stored names or [Enum].Parse
    ''' lookups must match the exact spelling.
    ''' </summary>
    PrefferedPaymentAutoCompleteConverter
    CatalogItemGroupSelectorConverter
    SupplierConverter
    ''' <summary>
    ''' As the last member, value 55, appending new names after it keeps every existing value
    ''' unchanged.
    ''' </summary>
    OrderNumberingConverter
End Enum
End Namespace
