' Declares one enumeration of editor choices and nothing else. No member has an explicit value, so
' each one is identified only by its name and its position.
Namespace Config
	''' <summary>
	''' Members are numbered from 0 in declaration order, so ValueStringListEditor is 0 and
	''' ValueSQLStringListEditor is 1. Inserting or reordering members shifts every later number,
	''' which matters wherever a member is stored or compared as an integer.
	''' </summary>
	Public Enum CustomEditors
		ValueStringListEditor
		ValueSQLStringListEditor
		ValueLongStringListEditor
		ValueGUIDEditor
		QualityLevelEditor
		UsersEditor
		Tyre24TransportPairingEditor
		BaseLinkerTransportPairingEditor
		BaseLinkerStatusPropertyEditor
		BaseLinkerMultiStatusPropertyEditor
		LanguagePropertyEditor
		LanguagePropertyEditorWithDefault
		MultiLanguagePropertyEditor
		MultiCurrencyPropertyEditor
		LogisticDeviceEditor
		EmailAddressByBranchEditor
		ServiceSelectorEditor
		TransportSelectorEditor
		SMTPTesterEditor
		BranchSelectorEditor
		VATSelectorEditor
		MeasureUnitsSelectorEditor
		MultiWarehouseSelectorEditor
		WarehouseSelectorEditor
		SupplierSelectorEditor
		SupplierWithoutGPCSelectorEditor
		ProjectCategorySelectorEditor
		ProductGroupSelectorEditor
		PriceLevelSelectorEditor
		PriceAreasSelectorEditor
		IPBlackListSelectorEditor
		IPWhiteListSelectorEditor
		SecondaryDatabasesEditor
		TecdocNavigationTreeSelectorEditor
		CountrySelectorEditor
		CountryMultiSelectorEditor
		LocalizedStringEditor
		WarehouseCardProductLabelSelectorEditor
		PrintReportBaseSelectorEditor
		FileSystemEditor
		XMLEditorLocalizable
		HTMLEditorLocalizable
		VATRatesEditor
		SCONTOProfilesEditor
		AlternativeCurrencyPropertyEditor
		RoundingOtherCurrenciesEditor
		GroupsTypeConfigurationEditor
		XMLFeedEshopConfigurationEditor
		XMLFeedExportTypeConfigurationEditor
		SitemapTypeConfigurationEditor
		CatalogItemGroupSelectorEditor
		OrderNumberingEditor
		''' <summary>
		''' This is the last of 53 members, so its value is 52, and members appended after it leave
		''' earlier values unchanged.
		''' </summary>
		MultiEnumItemPropertyEditor
	End Enum
End Namespace
