Namespace Config
	''' <summary>
	''' Numeric codes for the online shop's settings. A member without "=" gets the previous value
	''' plus one, so inserting, removing or reordering members changes the code of every following
	''' member up to the next explicit value. Anything that keys on these numbers would then point
	''' at a different setting. Append new members after the last one instead.
	''' </summary>
	Public Enum EshopV9SettingCodes
		''' <summary>
		''' Base code for the whole enum. Counting from here gives ShowSettingCodes-style values
		''' such as ForceCustomerRegistration = 8110503 and DefaultPaymentMethod = 8110524.
		''' </summary>
		ShowOverdueInvoicesWarning = 8110500
		''' <summary>
		''' Counting starts from the base above, so this member is 8110501. To find the member for a
		''' stored code in this first run, subtract 8110500 and count that many members down from
		''' the base.
		''' </summary>
		AreOutOfStockProductsInsertableToBasket
		ShowLastBoughtProductsInBasket
		ForceCustomerRegistration
		ForceOrderConfirmationEmail
		SortingDashboardChart
		ShowOnStockOnly
		DefaultProductSorting
		ICMandatory
		DICMandatory
		DefaultCheckedCustomerRegistrationState
		ShowNotFoundForm
		EnabledMultilanguageRegistrationResponse
		IsQualityLevelFilterApplied
		IsPurchasePriceVisibleOnly
		ViewNewsletter
		IsCreditDisplayed
		IsCustomEmailTextOnTop
		NumberFulltextResults
		IsShareButtonEnabled
		BonusProgramInformationText
		ShowProductsWithoutActiveSuppliers
		ShowProductsLongNamesInList
		IsPriceWithVatPreffered
		DefaultPaymentMethod
		''' <summary>
		''' This explicit value equals what counting would give (DefaultPaymentMethod is 8110524),
		''' so it changes no code. It does pin this member and the ones after it against insertions
		''' above.
		''' </summary>
		OrderNotePlaceholderText = 8110525
		''' <summary>
		''' Counting resumes from the explicit value above, so this member is 8110526. Each line
		''' down adds one, through a run of 127 counted members that ends at 8110652 just before the
		''' next explicit value.
		''' </summary>
		IsOrderProductsNotOnStockShow
		IsPreferredOrderProductsNotOnStock
		NoReplyEmailAddress
		IsDeliveryNotePaymentEnabled
		''' <summary>
		''' The six B2B search switches take 8110530 to 8110535. ShowProductsInLastNodeOnly sits
		''' between the two sets at 8110536, so the B2C switches (8110537 to 8110542) are seven
		''' codes above their B2B counterparts, not six.
		''' </summary>
		SearchNumberB2BEnabled
		SearchVINB2BEnabled
		SearchKBAB2BEnabled
		SearchVehicleB2BEnabled
		SearchAllstarB2BEnabled
		SearchFulltextB2BEnabled
		ShowProductsInLastNodeOnly
		SearchNumberB2CEnabled
		SearchVINB2CEnabled
		SearchKBAB2CEnabled
		SearchVehicleB2CEnabled
		SearchAllstarB2CEnabled
		SearchFulltextB2CEnabled
		GeneralTermsFiles
		GeneralTermsFilesSendByEmail
		ReturnedGoodsFilesSendByEmail
		ReturnedGoodsFiles
		''' <summary>
		''' The seven availability members ending in B2B take 8110547 to 8110553. Their B2C
		''' counterparts follow in the same order at 8110554 to 8110560, so each B2C code is its B2B
		''' code plus seven.
		''' </summary>
		TecDocAvailabilityB2B
		LaximoAvailabilityB2B
		UniversalPartsAvailabilityB2B
		SaleAvailabilityB2B
		TruckAvailabilityB2B
		AciAvailabilityB2B
		AciRemoteAvailabilityB2B
		TecDocAvailabilityB2C
		LaximoAvailabilityB2C
		UniversalPartsAvailabilityB2C
		SaleAvailabilityB2C
		TruckAvailabilityB2C
		AciAvailabilityB2C
		AciRemoteAvailabilityB2C
		''' <summary>
		''' The four site verification members take consecutive codes 8110561 to 8110564, directly
		''' after the last B2C availability member at 8110560.
		''' </summary>
		GoogleSearchConsoleSiteVerificationCode
		BingWebMasterSiteVerificationCode
		YandexWebMasterToolsSiteVerificationCode
		SeznamWebMasterToolsSiteVerificationCode
		TecDocDocumentsUrl
		TecDocConnectorType
		LaximoCertificateFileName
		LaximoCertificatePassword
		LaximoLanguageCode
		LaximoLogin
		LaximoPassword
		LaximoAuthMode
		AciWSLogin
		AciWSPassword
		AciRemoteControlPassword
		LaximoDefaultViewMode
		''' <summary>
		''' The twelve SeoTag members from here take 8110577 to 8110588. Each tag that has a variant
		''' ending in 2 is followed directly by it, so SeoTagSep is 8110579 and SeoTagSep2 is
		''' 8110580.
		''' </summary>
		SeoTagEshop
		SeoTagCompany
		SeoTagSep
		SeoTagSep2
		SeoTagEmail
		SeoTagEmail2
		SeoTagPhone
		SeoTagPhone2
		SeoTagAddress
		SeoTagAddress2
		SeoTagCity
		SeoTagCity2
		''' <summary>
		''' Thirteen Title, Description, ContentTitle triples run from here to 8110627. In each
		''' triple the Description is the Title code plus one and the ContentTitle is the Title code
		''' plus two, for example SeoPageHomeTitle 8110589 and SeoPageHomeContentTitle 8110591.
		''' </summary>
		SeoPageHomeTitle
		SeoPageHomeDescription
		SeoPageHomeContentTitle
		SeoPageArticleTitle
		SeoPageArticleDescription
		SeoPageArticleContentTitle
		SeoSearchProductsTitle
		SeoSearchProductsDescription
		SeoSearchProductsContentTitle
		SeoSearchProductDetailTitle
		SeoSearchProductDetailDescription
		SeoSearchProductDetailContentTitle
		''' <summary>
		''' The six SeoTecDoc stages, Manufacturer through ProductDetail, take 8110601 to 8110618.
		''' The commercial vehicle and motorcycle blocks further down repeat these stages in the
		''' same order and the same triple layout.
		''' </summary>
		SeoTecDocManufacturerTitle
		SeoTecDocManufacturerDescription
		SeoTecDocManufacturerContentTitle
		SeoTecDocModelTitle
		SeoTecDocModelDescription
		SeoTecDocModelContentTitle
		SeoTecDocEngineTitle
		SeoTecDocEngineDescription
		SeoTecDocEngineContentTitle
		SeoTecDocConstructionGroupTitle
		SeoTecDocConstructionGroupDescription
		SeoTecDocConstructionGroupContentTitle
		SeoTecDocProductsTitle
		SeoTecDocProductsDescription
		SeoTecDocProductsContentTitle
		SeoTecDocProductDetailTitle
		SeoTecDocProductDetailDescription
		SeoTecDocProductDetailContentTitle
		SeoPageRegistrationTitle
		SeoPageRegistrationDescription
		SeoPageRegistrationContentTitle
		SeoPageContactTitle
		SeoPageContactDescription
		SeoPageContactContentTitle
		SeoPageBasketTitle
		SeoPageBasketDescription
		SeoPageBasketContentTitle
		''' <summary>
		''' Counting runs on through the settings placed between the SEO groups, so this member is
		''' 8110628, directly after the last triple's ContentTitle at 8110627.
		''' </summary>
		SendOrderEmailCopyTo
		UniversalPartsMaxDirectlyShownProductsInFolderLimit
		ShowCustomOrderNumber
		HeurekaConversionKey
		HeurekaIDOverenoZakazniky
		HeurekaType
		SeoPageLoginTitle
		SeoPageLoginDescription
		SeoPageLoginContentTitle
		SeoPageErrorTitle
		SeoPageErrorDescription
		SeoPageErrorContentTitle
		''' <summary>
		''' From this member (8110640) the triples switch to Title, ContentTitle, Description order.
		''' Here the Title plus one is the ContentTitle and the Title plus two is the Description,
		''' the reverse of the groups above.
		''' </summary>
		SeoPageDashboardTitle
		SeoPageDashboardContentTitle
		SeoPageDashboardDescription
		SeoPageInformationTitle
		SeoPageInformationContentTitle
		SeoPageInformationDescription
		SeoPageOrderTitle
		SeoPageOrderContentTitle
		SeoPageOrderDescription
		SeoPageOrderRecapitulationTitle
		SeoPageOrderRecapitulationContentTitle
		SeoPageOrderRecapitulationDescription
		SeoPageOrderSendTitle
		''' <summary>
		''' Skips 8110653: SeoPageOrderSendTitle is 8110652 and this member is 8110654, so no member
		''' has code 8110653.
		''' </summary>
		SeoPageOrderSendContentTitle = 8110654
		''' <summary>
		''' This member is 8110655, so the SeoPageOrderSend triple spans codes 8110652, 8110654 and
		''' 8110655 rather than three consecutive codes.
		''' </summary>
		SeoPageOrderSendDescription
		GoogleTagManagerID
		''' <summary>
		''' Skips 8110657: GoogleTagManagerID counts to 8110656, so no member has code 8110657.
		''' </summary>
		GoogleAnalyticsID = 8110658
		SeoUniversalPartsConstructionGroupTitle
		SeoUniversalPartsConstructionGroupDescription
		SeoUniversalPartsConstructionGroupContentTitle
		''' <summary>
		''' Skips 8110662 to 8110664: SeoUniversalPartsConstructionGroupContentTitle counts to
		''' 8110661.
		''' </summary>
		SeoUniversalPartsProductDetailTitle = 8110665
		SeoUniversalPartsProductDetailDescription
		SeoUniversalPartsProductDetailContentTitle
		GoogleAnalyticsConversionStoreName
		''' <summary>
		''' The five numbered SeoTagVariable members take consecutive codes 8110669 to 8110673, so
		''' variable n has code 8110668 + n.
		''' </summary>
		SeoTagVariable1
		SeoTagVariable2
		SeoTagVariable3
		SeoTagVariable4
		SeoTagVariable5
		AciEmbeddedAvailabilityB2B
		AciEmbeddedAvailabilityB2C
		IsPublicWSEnabled
		PublicWSPassword
		''' <summary>
		''' The SeoUniversalParts triples are scattered: ConstructionGroup at 8110659 to 8110661,
		''' ProductDetail at 8110665 to 8110667, and this Home triple at 8110678 to 8110680. None of
		''' them is a fixed offset of another.
		''' </summary>
		SeoUniversalPartsHomeTitle
		SeoUniversalPartsHomeDescription
		SeoUniversalPartsHomeContentTitle
		ServiceDataAvailibilityB2B
		ServiceDataAvailibilityB2C
		''' <summary>
		''' Skips 8110683: ServiceDataAvailibilityB2C counts to 8110682.
		''' </summary>
		DefaultLanguage = 8110684
		''' <summary>
		''' Counting resumes after DefaultLanguage, so this member is 8110685. The run continues
		''' unbroken for 32 counted members before the next explicit value.
		''' </summary>
		SaveCustomerPrefferdLanguage
		DeliveryNotesViewEnabled
		DownloadsViewEnabled
		AreProductCrossImagesPreffered
		AreProductCrossInformationsPreffered
		AreProductCrossAttributesPreffered
		AreOtherTecDocNumbersUsed
		DefaultProductViewMode
		IsPurchasePricePriorizedToDisplay
		SystemReplacementsMaxLevel
		SMTPServer
		SMTPPort
		SMTPLogin
		SMTPPassword
		B2CEnabled
		SetPriceViewTypeForRegisteringChildren
		EditableLoginOnRegistration
		AutoConfirmRegistration
		ReclamationsViewEnabled
		ProductReturnsViewEnabled
		NewRegistrationEnabled
		DefaultStockID
		HeaderScripts
		BodyScripts
		ConversionScripts
		CacheEnabled
		GoPayApiUrl
		GoPayClientID
		GoPayClientSecret
		GoPayGoID
		GoPayAvailability
		MaxLastOrderProductsCount
		''' <summary>
		''' Skips 8110717: MaxLastOrderProductsCount counts to 8110716.
		''' </summary>
		FacebookID = 8110718
		''' <summary>
		''' Counting resumes from the explicit value above, so this member is 8110719. The run of 25
		''' counted members includes the product detail and three blog triples, 8110732 to 8110743.
		''' </summary>
		SeznamRetargetingID
		IsProductFlagsShow
		IsOrderOnlyWithLoginEnabled
		ShowSelectVehicleWizardB2C
		ShowSelectVehicleWizardB2B
		ACIContactID
		IsPurchasePriceVisibleOnlyB2C
		IsRedirectUrlEnabled
		DefaultSearchMethodB2C
		DefaultSearchMethodB2B
		ToastNotificationTimeout
		AutoLoginAfterRegistration
		SeznamConversionID
		SeoPageProductDetailTitle
		SeoPageProductDetailDescription
		SeoPageProductDetailContentTitle
		SeoBlogHomeTitle
		SeoBlogHomeDescription
		SeoBlogHomeContentTitle
		SeoBlogCategoryTitle
		SeoBlogCategoryDescription
		SeoBlogCategoryContentTitle
		SeoBlogPostTitle
		SeoBlogPostDescription
		SeoBlogPostContentTitle
		''' <summary>
		''' This explicit value equals what counting from FacebookID gives (8110718 + 26). It only
		''' pins the codes from here on.
		''' </summary>
		SeoActionDetailTitle = 8110744
		SeoActionDetailDescription
		SeoActionDetailContentTitle
		''' <summary>
		''' This explicit value equals what counting gives (8110744 + 3). It only pins the codes
		''' from here on.
		''' </summary>
		SeoActionProductDetailTitle = 8110747
		SeoActionProductDetailDescription
		SeoActionProductDetailContentTitle
		InsertDeliveryPaymentServiceProductsToOrder
		IsDiscountFlagDisplayed
		IsSitemapLinkDisplayed
		MinimumPriceForProductReturn
		AreStockStatesInBasketDisplayed
		OrderEmailReplyTo
		IsRedirect404ToHomeEnabled
		TimeShift
		SurchargesInformationsUrlAddress
		ShowProductDetailOnStockOnlyReplacements
		OrderConfirmationPageXSLT
		OrderConfirmationEmailXSLT
		IsSettingShowDeliveryTimesDisplayed
		PostDateFormat
		PostsPerPageBlogMainPage
		PostsPerPageBlogCategory
		StyleBlogMainPage
		StyleBlogCategory
		CopyTransportTypeToOrderNote
		LevamApiKey
		LevamAvailabilityB2C
		LevamAvailabilityB2B
		''' <summary>
		''' The four order field switches take 8110772 to 8110775, with the B2B pair first and the
		''' B2C pair second. The B2C email code is therefore the B2B email code plus two.
		''' </summary>
		IsEmailInOrderMandatoryB2B
		IsPhoneInOrderMandatoryB2B
		IsEmailInOrderMandatoryB2C
		IsPhoneInOrderMandatoryB2C
		''' <summary>
		''' Skips 8110776 and 8110777: IsPhoneInOrderMandatoryB2C counts to 8110775.
		''' </summary>
		IsFilterManufacturersDisplayed = 8110778
		IsFilterParametersDisplayed
		''' <summary>
		''' In this pair the Description comes before the Title: the Description is 8110780 and the
		''' Title is 8110781, the reverse of the Title-first order used by the SEO groups above.
		''' </summary>
		SeoACIEmbeddedDescription
		SeoACIEmbeddedTitle
		IsTextInformationAboutProductReturnDisplayed
		OlderEshopVersionUrl
		ZboziConversionID
		ZboziHiddenKeyID
		LaximoProductsCrossMethod
		B2CDisabledTextInformation
		GoogleAdsConversionID
		GoogleAdsThankYouPageConversionLabel
		FavouriteManufacturersInSelectVehicleWizardB2C
		FavouriteManufacturersInSelectVehicleWizardB2B
		GAEnhancedEcommerce
		IsSmartSearchB2BEnabled
		IsSmartSearchB2CEnabled
		LevamDefaultViewMode
		ShowBasketSelectorB2C
		ShowBasketSelectorB2B
		ShowPriceTooltipOnHoverB2C
		ShowPriceTooltipOnHoverB2B
		AutoCollapseUnusedTreeNodes
		''' <summary>
		''' The four feed Name and Description pairs take 8110801 to 8110808. Each Name code is odd,
		''' and its Description is the even code directly after it.
		''' </summary>
		GoogleAdsFeedProductName
		GoogleAdsFeedProductDescription
		HeurekaFeedProductName
		HeurekaFeedProductDescription
		ZboziFeedProductName
		ZboziFeedProductDescription
		FacebookFeedProductName
		FacebookFeedProductDescription
		DefaultVINSearchSource
		OrderEmailSubject
		CeneoID
		CeneoDaysToSend
		IsAllOnStockGoodsCategoryVisible
		AreOtherTecDocNumbersUsedWhenThereIsNoProduct
		SmartSearchInformationsUrlAddress
		ContactFormEmail
		ShowStocksWithZeroAmount
		ShowProductsOnOtherStocksAsAvailableForDeliveryInBasket
		ShowVehicleImagesInTecDocEngineSelector
		IsDataLayerEnabled
		SeoTagZipCode
		SeoTagRegion
		SeoTagRegion2
		PreferProductsWithCodeStartingAtSearchedPhrase
		IsProductVolumeFromIdentifierAEnabled
		PaymentGatewayConfirmationEmailXSLT
		SeoTagStreet
		SeoTagStreet2
		GroupPriorityTakePrecedenceOverDistributionStockStateInSorting = 8110828
		IsNumberTypeInSearchResultVisible = 8110828
		''' <summary>
		''' This explicit value fixes counting at 8110829, so the members below keep their codes
		''' even if members above this line change.
		''' </summary>
		RememberCustomersProductSortMethod = 8110829
		''' <summary>
		''' Counting resumes from 8110829. The custom menu, slideshow and basket toggles come in
		''' pairs from 8110830 to 8110835, B2C first, so each B2B code is its B2C code plus one.
		''' </summary>
		ShowCustomMenuB2C
		ShowCustomMenuB2B
		ShowSlideshowB2C
		ShowSlideshowB2B
		ShowBasketB2C
		ShowBasketB2B
		ShowButtonForDisplayReplacementsInProductList
		ForgottenPasswordEmailXSLT
		RegistrationEmailXSLT
		GTMDefaultAffiliation
		AreProductsOnlyOnStockIndexable
		MotorcyclesAvailabilityB2C
		MotorcyclesAvailabilityB2B
		NavigationTreeWebCommercialVehicles
		NavigationTreeWebMotorcycles
		''' <summary>
		''' The commercial vehicle block takes 8110845 to 8110862 with the same six stages and order
		''' as the SeoTecDoc block at 8110601 to 8110618. Adding 244 to a stage code there gives its
		''' counterpart here.
		''' </summary>
		SeoTecDocCommercialVehicleManufacturerTitle
		SeoTecDocCommercialVehicleManufacturerDescription
		SeoTecDocCommercialVehicleManufacturerContentTitle
		SeoTecDocCommercialVehicleModelTitle
		SeoTecDocCommercialVehicleModelDescription
		SeoTecDocCommercialVehicleModelContentTitle
		SeoTecDocCommercialVehicleEngineTitle
		SeoTecDocCommercialVehicleEngineDescription
		SeoTecDocCommercialVehicleEngineContentTitle
		SeoTecDocCommercialVehicleConstructionGroupTitle
		SeoTecDocCommercialVehicleConstructionGroupDescription
		SeoTecDocCommercialVehicleConstructionGroupContentTitle
		SeoTecDocCommercialVehicleProductsTitle
		SeoTecDocCommercialVehicleProductsDescription
		SeoTecDocCommercialVehicleProductsContentTitle
		SeoTecDocCommercialVehicleProductDetailTitle
		SeoTecDocCommercialVehicleProductDetailDescription
		SeoTecDocCommercialVehicleProductDetailContentTitle
		''' <summary>
		''' Each motorcycle member is its commercial vehicle counterpart plus 18, so this member is
		''' 8110863 and the block ends at 8110880.
		''' </summary>
		SeoTecDocMotorcycleManufacturerTitle
		SeoTecDocMotorcycleManufacturerDescription
		SeoTecDocMotorcycleManufacturerContentTitle
		SeoTecDocMotorcycleModelTitle
		SeoTecDocMotorcycleModelDescription
		SeoTecDocMotorcycleModelContentTitle
		SeoTecDocMotorcycleEngineTitle
		SeoTecDocMotorcycleEngineDescription
		SeoTecDocMotorcycleEngineContentTitle
		SeoTecDocMotorcycleConstructionGroupTitle
		SeoTecDocMotorcycleConstructionGroupDescription
		SeoTecDocMotorcycleConstructionGroupContentTitle
		SeoTecDocMotorcycleProductsTitle
		SeoTecDocMotorcycleProductsDescription
		SeoTecDocMotorcycleProductsContentTitle
		SeoTecDocMotorcycleProductDetailTitle
		SeoTecDocMotorcycleProductDetailDescription
		SeoTecDocMotorcycleProductDetailContentTitle
		ShowSystemReplacements
		ShowTecDocReplacements
		ShowSystemTecDocReplacements
		EmbeddedKey
		LevamEmbeddedAvailabilityB2C
		LevamEmbeddedAvailabilityB2B
		''' <summary>
		''' This pair puts B2B first (8110887) and B2C second (8110888), unlike the B2C-first pairs
		''' above. The order inside a channel pair has to be read for each pair rather than assumed.
		''' </summary>
		IsOrderTypeVisibleB2B
		IsOrderTypeVisibleB2C
		RememberCustomersOnStockOnlyFilter
		GoPayDefaultPaymentMethod
		ShowPriceOffer
		ShowBlogModuleOnHomePageB2B
		ShowBlogModuleOnHomePageB2C
		''' <summary>
		''' The blog home page settings take 8110894 to 8110896 together. The main page and category
		''' settings are split: their PostsPerPage and Style codes are 8110764 to 8110767, and their
		''' Excerpt codes come later at 8110913 and 8110914, category first.
		''' </summary>
		PostsPerPageBlogHomePage
		StyleBlogHomePage
		ExcerptBlogHomePage
		UseEmbeddedMode
		DirectlyVisibleDeliveryTimes
		AlwaysShowDayNamesInDeliveryTimes
		IsFinalDocumentTypeVisibleB2B
		IsFinalDocumentTypeVisibleB2C
		ShowLoginFormOnHomePage
		ShowSelectEBCUniversalCarsTreeWizardB2C
		ShowSelectEBCUniversalCarsTreeWizardB2B
		InvoicesExternalUrlAddress
		InvoicesExternalUrlPassword
		RemoveProductsWithGroupArchivation
		RemoveProductsWithProductArchivation
		RemoveSuppliersHiddenOnEshop
		RemoveArchivedSuppliers
		ShowReverseTecDocTree
		ShowExportInvoiceToCSVforApsi
		ExcerptBlogCategory
		ExcerptBlogMainPage
		AreTecDocPagesByManufacturerIndexable
		ReverseApproachTreeClient
		DeliveryNotesConfirmationIgnoredDaysCount
		PayoutApiUrl
		PayoutKey
		PayoutSecret
		ShowPromoCodes
		IsSurchargeLikeItemInBasket
		SeoPageProductDetailInformationTitle
		SeoPageProductDetailInformationParamtersTitle
		SeoPageProductDetailInformationOENumbersTitle
		SeoPageProductDetailInformationApplicationTitle
		IsRedirect404ToNotFoundPageEnabled
		''' <summary>
		''' This block has five stages and no product detail triple. It takes 8110928 to 8110942, so
		''' it cannot be mapped to the six-stage TecDoc blocks by a single offset.
		''' </summary>
		SeoReverseTecDocManufacturerTitle
		SeoReverseTecDocManufacturerDescription
		SeoReverseTecDocManufacturerContentTitle
		SeoReverseTecDocModelTitle
		SeoReverseTecDocModelDescription
		SeoReverseTecDocModelContentTitle
		SeoReverseTecDocEngineTitle
		SeoReverseTecDocEngineDescription
		SeoReverseTecDocEngineContentTitle
		SeoReverseTecDocConstructionGroupTitle
		SeoReverseTecDocConstructionGroupDescription
		SeoReverseTecDocConstructionGroupContentTitle
		SeoReverseTecDocProductsTitle
		SeoReverseTecDocProductsDescription
		SeoReverseTecDocProductsContentTitle
		ShowUniversalTreeRootCategoriesStatic
		ShowTreeInUniversalPartsProducts
		AreFlaggedProductsOnTop
		ProductComparePosition
		ShowOnlyOneAddToBasketButtonWithDeliveryTimes
		EshopBasket_ShowImportExport
		IsPasswordChangeEnabled
		SearchForOEWithStartsWith
		IsOrderExpeditionStartDisplayedB2C
		IsOrderExpeditionStartDisplayedB2B
		ShowLicensePlatesIncludeHeadquaters
		DirectoryForTranslations
		PayoutDirectPaymentMethod
		ProductImagesWatermarkText
		UseUniversalPartsTreeNodesDynamicLoad
		ShowSelectUniversalPartsCategoryWizardB2C
		ShowSelectUniversalPartsCategoryWizardB2B
		LaximoRedirectURLIfNotFoundMatch
		LaximoRedirectIfNotFoundMatch
		ProductPointEnabled
		ProductPointShowInPoints
		MaxPromoCodesInOrderCount
		CountryListOptions
		OrderFormShowRequiredProcessingDate
		AllowSignInWithGoogle
		GoogleAuthApiClientID
		LimitAmountOfGoodsThanCanBeAddedToBasketToOnStockAmountInPriceAction
		ShowCountdownBranchToUserRouteDeadline
		CountdownBranchToUserRouteDeadlineTitle
		CountdownBranchToUserRouteDeadlineTooltip
		ShowOrderPriorityInBasket
		ShowToogleToRetailPricesInBasket
		IsSetNoFollowOnLinkReadMore
		StickyMainMenuEnabled
		UseCustomerBranchForProductGroupsHiding
		UsePaymentGatewayAggregator
		''' <summary>
		''' Skips 8110979: UsePaymentGatewayAggregator counts to 8110978.
		''' </summary>
		AggregatorGoPayGoID = 8110980
		AggregatorGoPayDefaultPaymentMethod
		AggregatorGoPayClientID
		AggregatorGoPayClientSecret
		AggregatorPrzelewy24MerchantID
		AggregatorPrzelewy24User
		AggregatorPrzelewy24SecretID
		IsLongDescriptionInProductsPreffered
		IsFastFinishOrderButtonActive
		IsFastFinishOrderPopupActive
		IsFinalDocumentSeparateB2B
		IsFinalDocumentSeparateB2C
		IsOrderReclamationPolicyConfirmationMandatory
		ShowReclamationPolicy
		AggregatorStripePublishableKey
		AggregatorStripeSecretKey
		AggregatorPayPalClientID
		AggregatorPayPalSecretID
		ShowDeliveryTimeInBasket
		DeliveryTimesAppearance
		ShowUserOwnerPhone
		ShowContactNumber
		AggregatorPrzelewy24CRCKey
		''' <summary>
		''' The four members ending in IsProductionEnvironment are consecutive, 8111003 to 8111006,
		''' and do not sit next to their aggregators' credential members above. A code cannot be
		''' found by offset from an aggregator's first member.
		''' </summary>
		AggregatorGoPayIsProductionEnvironment
		AggregatorPrzelewy24IsProductionEnvironment
		AggregatorStripeIsProductionEnvironment
		AggregatorPayPalIsProductionEnvironment
		AggregatorKlarnaUsername
		AggregatorKlarnaPassword
		AggregatorKlarnaIsProductionEnvironment
		FacebookSiteVerificationCode
		AreFavouriteTecDocManufacturerShowInSelectVehicleWizard
		ShowOtherTecDocNumbers
		ShowProductWithReplacements
		IsOrderEmailCopyToSendedByBranch
		AreQuickContactsShowFromLicenseDefaultBranch
		AreOutOfStockStrictProductsInsertableToBasket
		BaselinkerProductDescription
		BaselinkerProductName
		DeliveryTimeViews
		''' <summary>
		''' This explicit value equals what counting from AggregatorGoPayGoID gives (8110980 + 40).
		''' It pins the codes from here on.
		''' </summary>
		GTMDataLayerDateTimeFormat = 8111020
		''' <summary>
		''' Counting resumes from 8111020, so this member is 8111021 and each line down to the end
		''' of the enum adds one.
		''' </summary>
		TransportGroupDescriptionInfo
		SubscriptionEmailXSLT
		ShowClipBoardButton
		ProductReturnMaximumDaysToCreate
		ShowProgressBarBeforeFreeShipping
		AutoCollapseFilterModuleAfterApplication
		AllowedStocksToShow
		AllowedToShowPromotionOldPrice
		ShowTreeSubnodesInShortcuts
		CheckIsOutOfStockIncludeDistributiveStocks
		ShowProductWeightInBasket
		''' <summary>
		''' Last member, with code 8111032 (8111020 + 12). A member appended after it without "="
		''' gets 8111033.
		''' </summary>
		ShowBankInformationsInRegistrationForm
		''' <summary>
		''' This member is 8111033, one above ShowBankInformationsInRegistrationForm at 8111032. A
		''' member appended below it without "=" would get 8111034.
		''' </summary>
		B2CDefaultTransportService
	End Enum
End Namespace
