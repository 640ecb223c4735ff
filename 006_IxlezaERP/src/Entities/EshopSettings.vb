Imports Ixleza.ERP.Entities.Orders
Imports Ixleza.ERP.Payments
Imports Ixleza.ERP.Entities.Search
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Entities.Seo
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Entities.TecDoc
Imports System.Runtime.Serialization

Namespace Entities
    ''' <summary>
    ''' Only members marked DataMember are written and read by DataContractSerializer. In this class
    ''' that is EshopName alone, so every other setting is left out of a serialized copy, including
    ''' the nested objects, passwords and keys. A property that has to travel through DataContract
    ''' serialization needs its own DataMember attribute.
    ''' </summary>
    <DataContract>
    Public Class EshopSettings
#Region " Property definition "
        ''' <summary>
        ''' Not a DataMember. Its value comes from the constructor or from whoever assigns it later.
        ''' </summary>
        Property LastUpdated As Date
        ''' <summary>
        ''' The only DataMember in the class. Its serialized name is the property name, because the
        ''' attribute gives no Name. Renaming the property therefore changes the data contract, and
        ''' stored or sent data would no longer match.
        ''' </summary>
        <DataMember>
        Property EshopName As String
        ''' <summary>
        ''' Url k fakturam nektereho z eshopu ktere se vsak stahuji z neceho, nez je v nasem systemu
        ''' </summary>
        Property InvoicesExternalUrlAddress As String
        ''' <summary>
        ''' Held as a plain String next to InvoicesExternalUrlAddress. Like every member except
        ''' EshopName, it has no DataMember.
        ''' </summary>
        Property InvoicesExternalUrlPassword As String
        Property ShowOverdueInvoicesWarning As Boolean
        Property IsCustomerWithOverdueInvoicesBlocked As Boolean
        Property AreOutOfStockProductsInsertableToBasket As Boolean
        ''' <summary>
        ''' Zakaze vkladani produktu z 0 zasobama do kosiku. Nehleda na zadne sklady. V polozce stock bude nastaveno ciselnik Stock
        ''' </summary>
        Property AreOutOfStockStrictProductsInsertableToBasket As Boolean
        ''' <summary>
        ''' Pokud je true, tak do vypoctu dostupnosti se zapocitavaji i distributivni sklady. Jinak se berou v potaz pouze sklady primy.
        ''' </summary>
        Property CheckIsOutOfStockIncludeDistributiveStocks As Boolean
        Property IsICMandatory As Boolean
        Property IsDICMandatory As Boolean
        Property IsFormNotFoundVisible As Boolean
        Property IsCustomEmailTextOnTop As Boolean
        ''' <summary>
        ''' Integer with default 0. No range is enforced here, so zero and negative values are
        ''' accepted.
        ''' </summary>
        Property NumberFulltextResults As Integer
        Property IsEnabledMultilanguageRegistrationResponse As Boolean
        ''' <summary>
        ''' Zda je povolene elektronicke odbavovani trzeb (EET) => vybirani cisla zarizeni a pokladny v kosiku
        ''' </summary>
        Property IsEETEnabled As Boolean
        Property IsBankInformationsInRegistrationFormVisible As Boolean
        ''' <summary>
        ''' Pokud je True, tak se zobrazi pouze obchodni cena, a to i p I existujici akci  a existence zakaznickych cen
        ''' </summary>
        ''' <returns></returns>
        Property IsPurchasePriceVisibleOnly As Boolean
        ''' <summary>
        ''' Pokud je toto nastaveni povoleno, tak se v sortimentu zobrazuje per default s dph, uzivatel si muze zobrazeni zmenit
        ''' </summary>
        ''' <returns></returns>
        Property IsPriceWithVatPreffered As Boolean
        Property IsQualityLevelFilterApplied As Boolean
        ''' <summary>
        ''' Prave ted nefunguje spravne, staci jedna nedostupna polozka a uz se ji nic nepujde pridat do kosiku.
        ''' </summary>
        ''' <remarks></remarks>
        Property IsOrderProductsNotOnStockShow As Boolean
        ''' <summary>
        ''' Pokud je nastaveno na True, tak se kontroluje, zda je v kosiku nekde polozka, co neni na sklade, a pokud je tak se zmeni user fakturacni adresy, ve ktere je adresa aktualniho kosiku => jinak se zakaznik nedostane se svym kosikem do objednavky
        ''' </summary>
        ''' <remarks></remarks>
        Property IsPreferredOrderProductsNotOnStock As Boolean
        Property ViewNewsletter As Boolean
        Property ShowProductsWithoutActiveSuppliers As Boolean
        ''' <summary>
        ''' False unless configured. Every Boolean in this class has False as its type default.
        ''' </summary>
        Property IsBotProtectionEnabled As Boolean
        Property OrderNotePlaceholderText As String
        Property ShowLongProductNamesInList As Boolean

        ''' <summary>
        ''' Bude se v kosiku zobrazovat sada posledne kupenych produktu, ktere se snazi prekrocit minimalni cenu pro dopravu za babku => spam boxik
        ''' </summary>
        ''' <returns></returns>
        Property ShowLastBoughtProductsInBasket As Boolean

        ''' <summary>
        ''' Pokud je true, bude se provadet razeni v dashboardu v daily types
        ''' </summary>
        ''' <returns></returns>
        Property SortingDashboardChart As Boolean
        ''' <summary>
        ''' Pokud nedefinovat tento text, tak odkaz na bonusovy program nebude v uzivatelskem menu vidi
        ''' </summary>
        ''' <returns></returns>
        Property BonusProgramInformationText As String
        ''' <summary>
        ''' Soubory, ktere se budou zobrazovat pri ceste zakaznika pres kosik do pokladny. Kdyz bude vice souboru, tak je budu potrebovat seznamit s informacemi uvedenymi v techto souborech.
        ''' </summary>
        ''' <returns></returns>
        Property GeneralTermsFiles As File
        ''' <summary>
        ''' Pokud je True, tak je mozne poslat na email nektere z reklamacnich formularu, ktere lze stahnout na strance pro vraceni zbozi
        ''' </summary>
        ''' <returns></returns>
        Property IsReturnedGoodsFilesSendByEmailEnabled As Boolean
        ''' <summary>
        ''' Soubory, ktere se budou zobrazovat na strance pro vraceni zbozi
        ''' </summary>
        ''' <returns></returns>
        Property ReturnedGoodsFiles As File
        ''' <summary>
        ''' Pokud je toto nastaveni povoleno, lze tyto soubory poslat i jako prilohu emailu, ktery si muze zakaznik zvolit na strance, ktera se zobrazuje po odeslani objednavky.
        ''' </summary>
        ''' <returns></returns>
        Property IsGeneralTermsFilesSendByEmailEnabled As Boolean
        ''' <summary>
        ''' Pokud je nastaveni povoleno, budou se na uzivatelske strance zobrazovat informace o kreditu
        ''' </summary>
        ''' <returns></returns>
        Property IsCreditDisplayed As Boolean
        ''' <summary>
        ''' Jedná se o sociální odkazy pro sdílení objednavek
        ''' </summary>
        ''' <returns></returns>
        Property IsShareButtonVisible As Boolean
        ''' <summary>
        ''' Platba doklad hromadne pokud tato platba je, tak lze doklady uhradit online
        ''' </summary>
        ''' <returns></returns>
        Property IsDeliveryNotePaymentEnabled As Boolean
        ''' <summary>
        ''' Pokud je nastaveno, tak se v sortimentu budou zobrazovat pouze produkty, ktere jsou zarazeny v poslednim prazku (nebudou se zobrazovat produkty v rodicovskem prazku)
        ''' </summary>
        ''' <returns></returns>
        Property ShowProductsInLastNodeOnly As Boolean
        ''' <summary>
        ''' Pokud je nastaveno, tak se v objednavce zobrazi objednavkove cislo, a ukaze se okno pro zapisani vlastniho objednavkoveho cisla
        ''' </summary>
        Property ShowCustomOrderNumber As Boolean
        ''' <summary>
        ''' Rozhodne o tom, zda se budou vkladat platby a doprava do objednavky 
        ''' </summary>
        Property InsertDeliveryPaymentServiceProductsToOrder As Boolean
        ''' <summary>
        ''' Email, ktery se bude automaticky generovat pri odesilani informacni zpravy
        ''' </summary>
        ''' <returns></returns>
        Property NoReplyEmailAddress As String
        ''' <summary>
        ''' Urcuje, kam by se mel dany email poslat zpet, napriklad pri pouziti "odpovedet" v mailu
        ''' </summary>
        Property OrderEmailReplyTo As String
        ''' <summary>
        ''' Tenhle parametr musi byt nastaven na true, pokud chceme dokoncit registraci. Pokud se nechce zakaznik registrovat(chce vyuzit jenom moznost rychlé objednávky) tak u tohoto nastavení musí odmítnout registraci
        ''' </summary>
        Property ForceCustomerRegistration As Boolean
        Property ForceOrderConfirmationEmail As Boolean
        ''' <summary>
        ''' Pokud nastavi zakaznik ze chce mit registraci tak by mel byt tento parametr nastaven na true
        ''' </summary>
        Property DefaultCheckedCustomerRegistrationState As Boolean
        ''' <summary>
        ''' Pokud je povoleno, budou se zobrazovat emaily o pokusu o prihlaseni u webservices
        ''' </summary>
        ''' <returns></returns>
        Property SendEmailsToProvider As Boolean
        ''' <summary>
        ''' Email, kam posilat zpravy o neuspesnem pokusu o prihlaseni
        ''' </summary>
        ''' <returns></returns>
        Property ProviderEmailAddress As String
        ''' <summary>
        ''' Pokud true, pak se vezme ProviderEmailAddress na zaklade webbranch, na ktery Unauthorize volal ws Login login
        ''' </summary>
        ''' <returns></returns>
        Property ProviderEmailSendByBranch As Boolean

        ''' <summary>
        ''' Pokud je true tak ukazuje politiku reklamace
        ''' </summary>
        ''' <returns></returns>
        Property ShowReclamationPolicy As Boolean

        ''' <summary>
        ''' Pokud je true tak vyzaduje souhlas s podminkami reklamace pri vlozeni reklamace
        ''' </summary>
        ''' <returns></returns>
        Property IsReclamationPolicyConfirmationMandatory As Boolean

        ''' <summary>
        ''' Pokud je true a ProviderEmailSendByBranch jerovna true pak se vubec nezmeni email. Pokud je false tak se posle cc copie na WebBranch email a tim se zmeni. 
        ''' </summary>
        ''' <returns></returns>
        Property IsOrderEmailCopyToSendedByBranch As Boolean

        ''' <summary>
        ''' Prirazeni emailu vyznamu, jenz bude slouzit jako reply to. Kvuli tomu, ze branch mam neorientovany na stranky.
        ''' </summary>
        ''' <returns></returns>
        Property EmailByBranch As SortedList(Of Integer, String)

        Property ShowOrderAuthenticationPassword As Boolean
        Property AllowStockChangeInOrderForm As Boolean
        ''' <summary>
        ''' Catalogs, Search, Seo, CrossSettings and TecDocSettings are all created in the
        ''' constructor. On a new instance they are never Nothing.
        ''' </summary>
        Property Catalogs As Catalogs
        Property Search As SearchSettings
        ''' <summary>
        ''' Showing the order terms confirmation, its default checked state and whether it is
        ''' mandatory are three independent flags. Each is read on its own.
        ''' </summary>
        Property ShowOrderTermsAndConditionsConfirmation As Boolean
        Property DefaultOrderTermsAndConditionsConfirmationState As Boolean
        Property IsOrderTermsAndConditionsConfirmationMandatory As Boolean
        ''' <summary>
        ''' Nastaveni, jestli se pri odbaveni zobrazuje zaskrtavani gdpr marketingovych sdeleni spolu se vsemi radkami v objednavce.
        ''' </summary>
        ''' <returns></returns>
        Property ShowOrderGDPRMarketingPurposesConfirmation As Boolean

        ''' <summary>
        ''' Nastaveni, jestli se pri registraci zobrazuje zaskrtavani gdpr marketingovych sdeleni spolu se souhlasem s podminkami (Show registration terms and conditions confirmation)
        ''' </summary>
        ''' <returns></returns>
        Property ShowRegistrationGDPRMarketingPurposesConfirmation As Boolean

        ''' <summary>
        ''' Registration terms follow the same pattern as the order terms: show, default state and
        ''' mandatory are three separate flags.
        ''' </summary>
        Property ShowRegistrationTermsAndConditionsConfirmation As Boolean
        Property DefaultRegistrationTermsAndConditionsConfirmationState As Boolean
        Property IsRegistrationTermsAndConditionsConfirmationMandatory As Boolean
        ''' <summary>
        ''' Privacy policy confirmation uses the same three separate flags: show, default state and
        ''' mandatory.
        ''' </summary>
        Property ShowPrivacyPolicyConfirmation As Boolean
        Property DefaultPrivacyPolicyConfirmationState As Boolean
        Property IsPrivacyPolicyConfirmationMandatory As Boolean
        ''' <summary>
        ''' Created in the constructor, so a new instance never holds Nothing here.
        ''' </summary>
        Property Seo As Modul
        ''' <summary>
        ''' Pokud true, je mozno se autorizovat skrze WS metodu
        ''' </summary>
        ''' <returns></returns>
        Property IsPublicWSEnabled As Boolean
        ''' <summary>
        ''' Plain String used with IsPublicWSEnabled. The two are stored independently and nothing
        ''' here ties one to the other.
        ''' </summary>
        Property PublicWSPassword As String

        ''' <summary>
        ''' False unless configured. It is independent of SMTPPort.
        ''' </summary>
        Property SMTPStartTLS As Boolean
        ''' <summary>
        ''' Not set by the constructor, so it holds the default value of its type until configured.
        ''' </summary>
        Property DefaultLanguage As Languages
        Property SaveCustomerPrefferdLanguage As Boolean

        ''' <summary>
        ''' Pokud nebude zobrazen bude user muset zobrazit kazdy dokument zvlast
        ''' </summary>
        ''' <returns></returns>
        Property DeliveryNotesViewEnabled As Boolean

        ''' <summary>
        ''' Pokud nebude zobrazen, nebude mozne stahnout manualy a další veci
        ''' </summary>
        ''' <returns></returns>
        Property DownloadsViewEnabled As Boolean
        ''' <summary>
        ''' Jde o nastaveni zobrazeni cross casti
        ''' </summary>
        ''' <returns></returns>
        Property CrossSettings As CrossSettings

        ''' <summary>
        ''' Created in the constructor alongside CrossSettings, so a new instance never holds
        ''' Nothing here.
        ''' </summary>
        Property TecDocSettings As TecDoc.Settings
        ''' <summary>
        ''' Default view mode, only mode if ViewModes is not set
        ''' </summary>
        ''' <returns></returns>
        Property DefaultProductViewMode As CatalogResult.ViewModes

        ''' <summary>
        ''' Read separately from the B2B variant on the next line. Changing one audience leaves the
        ''' other as it was.
        ''' </summary>
        Property IsOrderExpeditionStartDisplayedB2C As Boolean
        Property IsOrderExpeditionStartDisplayedB2B As Boolean
        Property NewOrderSetEntireOnly As Boolean
        Property IsPurchasePricePriorizedToDisplay As Boolean

        ''' <summary>
        ''' Integer with default 0 until configured. The class sets no upper or lower bound.
        ''' </summary>
        Property SystemReplacementsMaxLevel As Integer

        ''' <summary>
        ''' Bude se vzdy vybirat telefon a email z default pobocky vezeneho v neintu, ktera je navazana na licenci. Provadeni na strince kontakty v edit sekci pri ukladani
        ''' </summary>
        ''' <returns></returns>
        Property AreQuickContactsShowFromLicenseDefaultBranch As Boolean

        Property SMTPServer As String
        ''' <summary>
        ''' Any Integer is accepted and the default is 0. Valid TCP ports are 1 to 65535.
        ''' </summary>
        Property SMTPPort As Integer
        Property SMTPLogin As String
        ''' <summary>
        ''' Plain String. SMTPServer, SMTPPort, SMTPLogin and this password are separate properties
        ''' with no cross-check in this class.
        ''' </summary>
        Property SMTPPassword As String
        ''' <summary>
        ''' Pokud true, tak je mozne se prihlasovat do eshopu primo bez zadani hesla, ktera je definovanana v Public WS
        ''' </summary>
        ''' <returns></returns>
        Property B2CEnabled As Boolean

        ''' <summary>
        ''' Pokud je setting true, bude se setovat i priceview type v userApp pri v userApp_login
        ''' </summary>
        ''' <returns></returns>
        Property SetPriceViewTypeForRegisteringChildren As Boolean

        ''' <summary>
        ''' Pokud je False, tak nebude v registraci vidět volba tel./email atp. a není možné tuto volbu editovat.
        ''' </summary>
        ''' <returns></returns>
        Property EditableLoginOnRegistration As Boolean
        ''' <summary>
        ''' Pri False se bude v neintu nastavovat vse rucne
        ''' </summary>
        ''' <returns></returns>
        Property AutoConfirmRegistration As Boolean
        ''' <summary>
        ''' Pokud je nastaveno true => zaregistrovany uzivatel se ihned po registraci prihlapi, plati pouze pokud se posilaji online informacni zpravy, nebo zakazniku prijde aktivacni email
        ''' </summary>
        ''' <returns></returns>
        Property AutoLoginAfterRegistration As Boolean
        ''' <summary>
        ''' Pokud nebude zobrazen nelze se dostat na stranku na kterou zobrazuje 
        ''' </summary>
        ''' <returns></returns>
        Property ReclamationsViewEnabled As Boolean
        ''' <summary>
        ''' Pokud true tak bude videt link na stranky pro vraceni zbozi
        ''' </summary>
        ''' <returns></returns>
        Property ProductReturnsViewEnabled As Boolean
        ''' <summary>
        ''' Pokud nastaveno tak se muze zaregistrovat, jinak nelze, ikdyz tlacitko register muze svitit
        ''' </summary>
        ''' <returns></returns>
        Property NewRegistrationEnabled As Boolean

        ''' <summary>
        ''' Integer with default 0 until configured. The constructor does not set it.
        ''' </summary>
        Property DefaultStockID As Integer

#Region "Google"
        Property HeaderScripts As String
        Property BodyScripts As String
        Property ConversionScripts As String
#End Region

        ''' <summary>
        ''' False unless configured.
        ''' </summary>
        Property CacheEnabled As Boolean
        ''' <summary>
        ''' Url timto definovanou by se melo provadet platby z eshopu
        ''' </summary>
        ''' <returns></returns>
        Property GoPayApiUrl As String
        ''' <summary>
        ''' Go Pay ClientID z rozhrani => podle toho se pozna z jakeho eshopu platba
        ''' </summary>
        ''' <returns></returns>
        Property GoPayClientID As String
        ''' <summary>
        ''' Go Pay ClientSecret z rozhrani => podle toho se pozna z jakeho eshopu platba
        ''' </summary>
        ''' <returns></returns>
        Property GoPayClientSecret As String

        ''' <summary>
        ''' Go Pay GoID
        ''' </summary>
        ''' <returns></returns>
        Property GoPayGoID As String

        ''' <summary>
        ''' Na tento email budou odesilany kopie objednavek
        ''' </summary>
        ''' <returns></returns>
        Property SendOrderEmailCopyTo As String

        ''' <summary>
        ''' Pri odesilani kopie objednavek muze byt predmet v zavislosti na jazyku
        ''' </summary>
        ''' <returns></returns>
        Property OrderEmailSubject As SortedList(Of Languages, String)

        Property ContactFormEmail As String
        ''' <summary>
        '''setting zobrazuje v naposled prohlizene  max n polozek, ktere jsou indexovane
        ''' </summary>
        ''' <returns></returns>
        Property MaxLastOrderProductsCount As Integer
        ''' <summary>
        ''' Rozhodne o tom, zda se budou zobrazovat vlajky k zbozim pro indikaci jestli je zbozi ve slevove akci, nebo jestli je v DPH21 => kvuli uctovani a dani
        ''' </summary>
        ''' <returns></returns>
        Property IsProductFlagsShow As Boolean
        Property IsDiscountFlagDisplayed As Boolean
        Property IsOrderOnlyWithLoginEnabled As Boolean
        ''' <summary>
        ''' B2C and B2B vehicle wizards are separate switches. Set both when the behaviour should
        ''' match.
        ''' </summary>
        Property ShowSelectVehicleWizardB2C As Boolean
        Property ShowSelectVehicleWizardB2B As Boolean
        ''' <summary>
        ''' Universal tree popup
        ''' </summary>
        ''' <returns></returns>
        Property ShowSelectEBCUniversalCarsTreeWizardB2C As Boolean
        ''' <summary>
        ''' Universal tree popup
        ''' </summary>
        ''' <returns></returns>
        Property ShowSelectEBCUniversalCarsTreeWizardB2B As Boolean

        ''' <summary>
        ''' Created empty by the constructor. A deserialized instance does not get that list from
        ''' the constructor.
        ''' </summary>
        Property RedirectURLs As List(Of Entities.RedirectUrl)

        ''' <summary>
        ''' Pokud je True, tak se zobrazi pouze obchodni cena, a to i p I existujici akci  a existence zakaznickych cen
        ''' </summary>
        ''' <returns></returns>
        Property IsPurchasePriceVisibleOnlyB2C As Boolean

        Property CustomEmailText As String
        ''' <summary>
        ''' Integer with default 0 until configured. The class does not limit its range.
        ''' </summary>
        Property ToastNotificationTimeout As Integer
        ''' <summary>
        ''' pokud je minimalni cena, z jake ideme vracet nastavena na true v extension RedirectOnProductReturn, tak jde cena vice jak timto setting produkt vratit
        ''' </summary>
        ''' <returns></returns>
        Property MinimumPriceForProductReturn As Double
        ''' <summary>
        ''' Pokud je nastaveno, nemusi se stavy skladu v kosiku zobrazovat
        ''' </summary>
        ''' <returns></returns>
        Property AreStockStatesInBasketDisplayed As Boolean

        Property SurchargesInformationsUrlAddress As String
        Property SmartSearchInformationsUrlAddress As String
        Property ShowProductDetailOnStockOnlyReplacements As Boolean
        ''' <summary>
        ''' Pokud je true, hledani bude kolikrat hledat, pokud nenajde hledaciu frazu ako beginwith, to znaci, ze namatchuje vsetky code, ktore zacinaju na hladanu frazu. Ako prve hodi tie, ktore zacinaju na hladanu frazu
        ''' </summary>
        Property PreferProductsWithCodeStartingAtSearchedPhrase As Boolean
        'nastaveneni pro zobrazaneni dostupnych dodacich lhut
        Property IsSettingShowDeliveryTimesDisplayed As Boolean

        ''' <summary>
        ''' Not set by the constructor, so it holds the default value of its type until configured.
        ''' </summary>
        Property DeliveryTimeView As UserSettings.DeliveryTimeViews

        Property SmartSearchWSUrlAddress As String
        ''' <summary>
        ''' Plain String paired with SmartSearchWSUrlAddress above. Each is set separately.
        ''' </summary>
        Property SmartSearchWSAuthToken As String

        Property CopyTransportTypeToOrderNote As Boolean

        ''' <summary>
        ''' The B2C email and phone requirements are independent of the B2B pair below.
        ''' </summary>
        Property IsEmailInOrderMandatoryB2C As Boolean
        Property IsPhoneInOrderMandatoryB2C As Boolean

        ''' <summary>
        ''' B2B counterpart of the two B2C requirements above. Each of the four flags is read on its
        ''' own.
        ''' </summary>
        Property IsEmailInOrderMandatoryB2B As Boolean
        Property IsPhoneInOrderMandatoryB2B As Boolean

        ''' <summary>
        ''' Pokud se bude hodnota rovnat empty, tak budou všechny výrobci zobrazovány.
        ''' </summary>
        ''' <returns></returns>
        Property FavouriteManufacturersInSelectVehicleWizardB2C As String
        ''' <summary>
        ''' Pokud se bude hodnota rovnat empty, tak budou všechny výrobci zobrazovány.
        ''' </summary>
        ''' <returns></returns>
        Property FavouriteManufacturersInSelectVehicleWizardB2B As String
        ''' <summary>
        ''' Stored as one String. Any format for several values is decided by the code that reads
        ''' it, not here.
        ''' </summary>
        Property PrefferedStates As String
        Property IsPrefferedStatesOnlyDisplayed As Boolean
        Property IsFilterManufacturersDisplayed As Boolean
        Property IsFilterParametersDisplayed As Boolean
        '' pokud je v databazi IP adresa a zakaznik z ni zada ReclamationPolicy, tak nebude moct reklamaci provest
        Property IsIPBlackListUsed As Boolean
        Property IsTextInformationAboutProductReturnDisplayed As Boolean
        Property OlderEshopVersionUrl As String

        ''' <summary>
        ''' The B2C and B2B basket selector flags are read separately.
        ''' </summary>
        Property ShowBasketSelectorB2C As Boolean
        Property ShowBasketSelectorB2B As Boolean

        ''' <summary>
        ''' The B2C and B2B tooltip flags are read separately.
        ''' </summary>
        Property ShowPriceTooltipOnHoverB2C As Boolean
        Property ShowPriceTooltipOnHoverB2B As Boolean

        Property AutoCollapseUnusedTreeNodes As Boolean
        ''' <summary>
        ''' Not set by the constructor, so it holds the default value of its type until configured.
        ''' </summary>
        Property DefaultVINSearchSource As VINSearchSources

        Property ShowVehicleImagesInTecDocEngineSelector As Boolean

        Property GroupPriorityTakePrecedenceOverDistributionStockStateInSorting As Boolean

        Property IsNumberTypeInSearchResultVisible As Boolean

        ''' <summary>
        ''' Pokud je true, tak se muze ukladat v ServiceUserExtenzion a tim i zachovani stavu v zakaznickem scopu
        ''' </summary>
        ''' <returns></returns>
        Property RememberCustomersProductSortMethod As Boolean

        ''' <summary>
        ''' Each B2C and B2B pair in this group is a separate switch. Changing the B2C value does
        ''' not change the B2B one.
        ''' </summary>
        Property ShowCustomMenuB2C As Boolean
        Property ShowCustomMenuB2B As Boolean
        Property ShowSlideshowB2C As Boolean
        Property ShowSlideshowB2B As Boolean
        Property ShowBasketB2C As Boolean
        Property ShowBasketB2B As Boolean

        Property ShowButtonForDisplayReplacementsInProductList As Boolean
        Property ShowSystemReplacements As Boolean
        Property ShowTecDocReplacements As Boolean


        ''' <summary>
        ''' Pokud use bude v tecdoc setting true, tak se natahne i system TecdocReplacement
        ''' </summary>
        ''' <returns></returns>
        Property ShowSystemTecDocReplacements As Boolean

        ''' <summary>
        ''' The B2C and B2B order type visibility flags are read separately.
        ''' </summary>
        Property IsOrderTypeVisibleB2C As Boolean
        Property IsOrderTypeVisibleB2B As Boolean

        Property AreFavouriteTecDocManufacturerShowInSelectVehicleWizard As Boolean


        ''' <summary>
        ''' This setting says if final document type is visible for user while order processing or not
        ''' </summary>
        ''' <returns></returns>
        Property IsFinalDocumentTypeVisibleB2B As Boolean
        ''' <summary>
        ''' This setting says if final document type is visible for user while order processing or not
        ''' </summary>
        ''' <returns></returns>
        Property IsFinalDocumentTypeVisibleB2C As Boolean
        ''' <summary>
        ''' Tato verze tohoto setingu znamena, ze se konecne docty vytvari jako v erpu tzn pokud v objednavce bude polozka, jejiz skladova zasoba neni pokryta volnou zasobou na stock => vytvoří se dva konecne dokumenty a jeden z nich patri na exchance. NEPOUZIVAT SETTING IsFinalDocumentTypeVisibleB2B + IsFinalDocumentTypeVisibleB2C + IsFinalDocumentSeparateB2B + IsFinalDocumentSeparateB2C setting!!!
        ''' </summary>
        ''' <returns>Tato verze tohoto setingu znamena, ze se konecne docty vytvari jako v erpu tzn pokud v objednavce bude polozka, jejiz skladova zasoba neni pokryta volnou zasobou na stock => vytvoří se dva konecne dokumenty a jeden z nich patri na exchance. NEPOUZIVAT SETTING IsFinalDocumentTypeVisibleB2B + IsFinalDocumentTypeVisibleB2C + IsFinalDocumentSeparateB2B + IsFinalDocumentSeparateB2C setting!!!</returns>
        Property IsFinalDocumentSeparateB2B As Boolean
        ''' <summary>
        ''' Tato verze tohoto setingu znamena, ze se konecne docty vytvari jako v erpu tzn pokud v objednavce bude polozka, jejiz skladova zasoba neni pokryta volnou zasobou na stock => vytvoří se dva konecne dokumenty a jeden z nich patri na exchance. NEPOUZIVAT SETTING IsFinalDocumentTypeVisibleB2B + IsFinalDocumentTypeVisibleB2C + IsFinalDocumentSeparateB2B + IsFinalDocumentSeparateB2C setting!!!
        ''' </summary>
        ''' <returns>Tato verze tohoto setingu znamena, ze se konecne docty vytvari jako v erpu tzn pokud v objednavce bude polozka, jejiz skladova zasoba neni pokryta volnou zasobou na stock => vytvoří se dva konecne dokumenty a jeden z nich patri na exchance. NEPOUZIVAT SETTING IsFinalDocumentTypeVisibleB2B + IsFinalDocumentTypeVisibleB2C + IsFinalDocumentSeparateB2B + IsFinalDocumentSeparateB2C setting!!!</returns>
        Property IsFinalDocumentSeparateB2C As Boolean

        Property IsFastFinishOrderButtonActive As Boolean
        Property IsFastFinishOrderPopupActive As Boolean

        Property IsLongDescriptionInProductsPreffered As Boolean

        ''' <summary>
        ''' Pokud je true, tak se muze ukladat v ServiceUserExtenzion a tim i zachovani stavu v zakaznickem scopu
        ''' </summary>
        ''' <returns></returns>
        Property RememberCustomersOnStockOnlyFilter As Boolean
        ''' <summary>
        ''' Setting rika jaky default payment method, ktery je jiz vybrany pri platbe pres GoPay a neni uzivateli dovoleno platebni systém si sam vybrat. Pokud je tohle nastaveni nastaveno na NotSet, tak uzivatel si vybirat muze.
        ''' </summary>
        ''' <returns></returns>
        Property GoPayDefaultPaymentMethod As GoPayPaymentMethods
        Property ShowPriceOffer As Boolean

        ''' <summary>
        ''' Integer with default 0 until configured. The class does not limit its range.
        ''' </summary>
        Property DirectlyVisibleDeliveryTimes As Integer


        ''' <summary>
        ''' Budou se zobrazovat dostupne dodaci lhuty s nazvem dne, pokud bude False, bude se zobrazovat pouze den. Nejakym nemajicim vliv na SelectedTimeByPriceType. Pripada do uvahy az u provadeni objednavky. Pokud bude toto nastaveni False, tak by do databaze mel byt ulozen i nazev dne. Respektive typ nazvu dne
        ''' </summary>
        ''' <returns></returns>
        Property AlwaysShowDayNamesInDeliveryTimes As Boolean

        ''' <summary>
        ''' Pokud neni nastaveno, tak se login form nezobrazuje na homepage
        ''' </summary>
        ''' <returns></returns>
        Property ShowLoginFormOnHomePage As Boolean

        ''' <summary>
        ''' Zda muze zakaznik ovlivnit defaultni zvolene obdobi ve sloupci faktury - normal, 30 dni, 60 dni atd. Defaultne je to o jeden radek mensi obdobi, viz rozhrani.Toto je pouze pro obchodni zakazniky - B2B. Jinak je to vzdycky default.
        ''' </summary>
        ''' <returns>jestli se zobrazi fakturacni obdobi select v customerInvoice</returns>
        Property DefaultInvoicingPeriod As InvoicingPeriod
        ''' <summary>
        ''' Nastaveni eshopu za akym ucelem se budou pouzivat perfromanco zlepseni eshopu. Napriklad se v tabulce CustomterPriceArea nepouziva jen to co chodi na eshop ale vse, ktera obsahuje uzly
        ''' </summary>
        ''' <returns></returns>
        Property PerformanceOptimization As PerformanceOptimization
#End Region

        ''' <summary>
        ''' Pokud ma uzivatel nastavenou na fakturacni pobocce Leaf(pojem), ktery nema zadany zadny cenovy uzel, tak se pouzije tento cenovy uzel
        ''' </summary>
        ''' <returns></returns>
        Property DefaultPriceLevelNotAuthetified As Integer

        ''' <summary>
        ''' Integer with default 0 until configured. It is separate from
        ''' DefaultPriceLevelNotAuthetified above and from DefaultPriceArea below.
        ''' </summary>
        Property DefaultPriceLevel As Integer
        ''' <summary>
        ''' Integer with default 0 until configured.
        ''' </summary>
        Property DefaultPriceArea As Integer

        ''' <summary>
        ''' Creates the nested settings objects so a newly constructed instance never holds Nothing
        ''' in them. DataContractSerializer does not run this constructor when it deserializes. On a
        ''' deserialized instance these members and LastUpdated keep their type defaults unless set
        ''' afterwards. EmailByBranch, OrderEmailSubject and TransportGroupDescriptionInfo are not
        ''' created here and stay Nothing until assigned.
        ''' </summary>
        Public Sub New()
            CrossSettings = New CrossSettings()
            TecDocSettings = New TecDoc.Settings()
            ' Local clock time at construction, not UTC. This is the only place the class sets it.
            ' Without a DataMember it is not carried through DataContract serialization.
            LastUpdated = Date.Now
            Search = New SearchSettings()
            Catalogs = New Catalogs()
            Seo = New Modul
            ' Starts as an empty list rather than Nothing, so callers can iterate or Add without a
            ' null check. List keeps insertion order and accepts duplicate entries.
            RedirectURLs = New List(Of RedirectUrl)
            ' Created here like the other nested objects. A deserialized instance does not get it
            ' from this constructor.
            PerformanceOptimization = New PerformanceOptimization
        End Sub

        ''' <summary>
        ''' Public gives the same access as the plain Property declarations, since a Property
        ''' without a modifier in a VB class is Public. Its place after the constructor makes no
        ''' difference; it is an ordinary auto-property.
        ''' </summary>
        Public Property ShowExportInvoiceToCSVforApsi As Boolean

        ''' <summary>
        ''' Pokud true, tak nebude stavec do doručenek moci vstoupit dříve než bude mít správně zadaoové datum pro potvrzení nových a nevyřízených doručenek
        ''' </summary>
        ''' <returns></returns>
        Property ShowDeliveryNotesConfirmation As Boolean
        ''' <summary>
        ''' Pokud je nastavení DeliveryNotesConfirmationStartDate na dnešního datum vzhledem k nastavení DeliveryNotesConfirmationIgnoredDaysCount + zakázaný den nastavený podle pobočky, tak nedovolí zakazníkovi vstoupit do nových či nevyřízených dodacích listů.
        ''' </summary>
        ''' <returns></returns>
        Property ForceDeliveryNotesConfirmation As Boolean
        ''' <summary>
        ''' Not set by the constructor. Until configured it holds Date.MinValue, the default of
        ''' Date.
        ''' </summary>
        Property DeliveryNotesConfirmationStartDate As Date
        ''' <summary>
        ''' Toto nastavení určuje kolik máme ignorovat dnů, od kterého dne se to penále počítá. Když bereme za výchozí dny, kdy byl termín splatnosti - toto nastvení, které se vyplní na 0 a + x dní 
        ''' </summary>
        ''' <returns></returns>
        Property DeliveryNotesConfirmationIgnoredDaysCount As Integer

        ''' <summary>
        ''' Pocet dni, jak dlouho muze platit objednavka od odeslani objednavky, kterou lze zrusit (vraceni zbozi) kliknutim na objednavku v detailu
        ''' </summary>
        ''' <returns></returns>
        Property ProductReturnMaximumDaysToCreate As Integer

#Region "Payment Manager"
        ''' <summary>
        ''' Url timto definovanou by se melo provadet platby z eshopu
        ''' </summary>
        ''' <returns></returns>
        Property PayoutApiUrl As String
        ''' <summary>
        ''' Payment manager key pouzity pro prevod kodovanych dat
        ''' </summary>
        ''' <returns></returns>
        Property PayoutKey As String
        ''' <summary>
        ''' Payment manager secret pouzity pro prevod kodovanych dat
        ''' </summary>
        ''' <returns></returns>
        Property PayoutSecret As String
#End Region

        ''' <summary>
        ''' Pokud bude true, tak se kod bude zadavat do drobteho textu, jinak do top filtru
        ''' </summary>
        ''' <returns></returns>
        Property ShowPromoCodes As Boolean

        Property IsSurchargeLikeItemInBasket As Boolean

        ''' <summary>
        ''' Pokud true, tak se budou zobrazovat pline rozkliknute root prazky v menu na eshopu, jinak si posledni vybrany rozklikne
        ''' </summary>
        ''' <returns></returns>
        Property ShowUniversalTreeRootCategoriesStatic As Boolean
        Property ShowTreeInUniversalPartsProducts As Boolean

        ''' <summary>
        ''' Pokud true, tak pokud je vhodny produkt a zaroven produkty jsou za stejnou cenu, tak se zaradi vyhodny produkt nahoru
        ''' </summary>
        ''' <returns></returns>
        Property AreFlaggedProductsOnTop As Boolean

        ''' <summary>
        ''' Promenna ukazuje, kde ma produkt se porovnavat, zda pod obrazkem na stance detailu, tak pod informacni tabulkou s provedenim objednavky
        ''' </summary>
        ''' <returns></returns>
        Property ProductComparePosition As UISetting.ProductCompareBarPosition
        Property ShowOnlyOneAddToBasketButtonWithDeliveryTimes As Boolean

        ''' <summary>
        ''' Pokud true, tak je mozny import a export produktu v kosiku
        ''' </summary>
        ''' <returns></returns>
        Property BasketShowImportExport As Boolean

        ''' <summary>
        ''' Pokud true, tak je mozna zmena hesla zakaznika
        ''' </summary>
        ''' <returns></returns>
        Property IsPasswordChangeEnabled As Boolean

        Property SearchForOEWithStartsWith As Boolean
        Property ShowLicensePlatesIncludeHeadquaters As Boolean

        ''' <summary>
        ''' Zde se nastavi direct payment metoda, platba pres banku, kterou pouzivame pro mat credit nulovy v zakaznicke objednavce
        ''' </summary>
        ''' <returns></returns>
        Property PayoutDirectPaymentMethod As String

        ''' <summary>
        ''' Directory where files from translation extension will be saved
        ''' </summary>
        ''' <returns></returns>
        Property DirectoryForTranslations As String

        ''' <summary>
        ''' Text, ktery budou mit produktove obrazky natisknuty
        ''' </summary>
        ''' <returns></returns>
        Property ProductImagesWatermarkText As String

        ''' <summary>
        ''' Pokud je true, tak se budou u variant universalparts kategorii natahovat dymanickym nacitanim ajaxem
        ''' </summary>
        ''' <returns></returns>
        Property UseUniversalPartsTreeNodesDynamicLoad As Boolean
        ''' <summary>
        ''' The B2C and B2B universal parts wizards are separate switches.
        ''' </summary>
        Property ShowSelectUniversalPartsCategoryWizardB2C As Boolean
        Property ShowSelectUniversalPartsCategoryWizardB2B As Boolean

        ''' <summary>
        ''' Rika nam, kam viech usera, pokud ma setting, ze pokud nebude nalezen v laximo slot nebo automobil, tak bude redirectnuty pryc z eshopu
        ''' </summary>
        ''' <returns></returns>
        Property LaximoRedirectURLIfNotFoundMatch As String
        ''' <summary>
        ''' Flag paired with LaximoRedirectURLIfNotFoundMatch above. The two are stored
        ''' independently.
        ''' </summary>
        Property LaximoRedirectIfNotFoundMatch As Boolean

        Property ProductPointEnabled As Boolean
        ''' <summary>
        ''' Pokud je in True, tak se na objednavce a pod detaily body zobrazi jako body, v opacnem pripade se jedna o korunove vyjadreni
        ''' </summary>
        ''' <returns></returns>
        Property ProductPointShowInPoints As Boolean
        ''' <summary>
        ''' Cislo v kolika korunach je hodnota jednoho bodu pro zakaznika. Napriklad 0.1 by znamenala, ze jeden bod je 10 korun. My budeme pocitat, ze jeden bod znamena pouze jeden koncovyhc uživatel,. Kdyby tam byli dva, tak v polovicni polozce by to znamenalo 5 koncovych zakazniku, tak by bylo po matematice. Proste by se vse delilo 2.
        ''' </summary>
        ''' <returns></returns>
        Property ProductPointValueForCustomer As Double
        ''' <summary>
        ''' Kolik je maximalni pocet promocodes v objednavce
        ''' </summary>
        ''' <returns></returns>
        Property MaxPromoCodesInOrderCount As Integer
        ''' <summary>
        ''' Predstavuje filtr seznamu stat, ktery bude na eshopy taktretovan jako single user zeme. Nejedna se o zeme selectovane v shareCountry, natoz tedy o jejich zemi.
        ''' </summary>
        ''' <returns></returns>
        Property CountryListOptions As CountryListOptions
        Property OrderFormShowRequiredProcessingDate As Boolean
        Property AllowSignInWithGoogle As Boolean
        Property GoogleAuthApiClientID As String

        ''' <summary>
        ''' In case zeroAmountService is ordered only amount that is on stock is allowed.
        ''' </summary>
        ''' <returns></returns>
        Property LimitAmountOfGoodsThanCanBeAddedToBasketToOnStockAmountInPriceAction As Boolean

        ''' <summary>
        ''' Pokud true, tak se ukaze nove okino na stronce produktove detaily, ktere odpocitava deadline v jakem case se musi objednat
        ''' </summary>
        ''' <returns></returns>
        Property ShowCountdownBranchToUserRouteDeadline As Boolean
        ''' <summary>
        ''' Title a tooltip u countdownu Branch to user deadline
        ''' </summary>
        Property CountdownBranchToUserRouteDeadlineTitle As String
        ''' <summary>
        ''' Tooltip counterpart of CountdownBranchToUserRouteDeadlineTitle. The comment above the
        ''' title covers both.
        ''' </summary>
        Property CountdownBranchToUserRouteDeadlineTooltip As String
        ''' <summary>
        ''' Pokud true, tak se ukaze i priorita objednavky v kosiku, tento setting se prenosi do extensionu, kde se nastavuje priorita objendavky
        ''' </summary>
        ''' <returns></returns>
        Property ShowOrderPriorityInBasket As Boolean
        ''' <summary>
        ''' Pokud true, tak se zobrazi netoo brutto vaha na kazde polozce, napriklad pro akceptovani spravne objednavky a na doruceni pak musime realne vazit
        ''' </summary>
        ''' <returns></returns>
        Property ShowProductWeightInBasket As Boolean

        ''' <summary>
        ''' Pokud true, tak zakaznik muze v kosiku preklapet zobrazeni ceny s bezne ceny na cenu s jeho zakaznickou zlevnenou cenou a vychozi.
        ''' </summary>
        ''' <returns></returns>
        Property ShowToogleToRetailPricesInBasket As Boolean

        ''' <summary>
        ''' Pokud nebude provaedno, tak se zobrazi progress bar s informaci, kolik jeste zakaznik musi nakoupit, aby ziskal nejakou slevu. Velmi leve se vazi k tomu co je v discounts tabulce. Zatim to bude vychazet pouze z obchodni ceny.
        ''' </summary>
        ''' <returns></returns>
        Property ShowProgressBarBeforeFreeShipping As Boolean

        Property DeliveryTimesAppearance As DeliveryTimesAppearance
        Property AllowedStocksToShow As AllowedStocksToShow

        Property StickyMainMenuEnabled As Boolean
        Property UseCustomerBranchForProductGroupsHiding As Boolean


#Region "Payment gateway aggregator"
        ''' <summary>
        ''' Globálni nastavení pro všechny eshopy. Jednotlivé eshopy mají nastavení PreferredGoPayGoID a tam je definována preferovaná pobočka, takže jsou i atributary PreferredGoPayAccountCurrency. Jedtonlivé eshopy mají nastavení PreferredGoPayAccountGoID a tam je definována preferovaná pobočka. V jednotlivých eshopech se nastavuje i preferovaná měna na dané pobočce. Jednotlivé eshopy mají nastavení zapnutí tohoto řízení platby. Globální nastavení se zobrazuje pouze, když je aspoň na jednom globálním nastavení preferovaný GoID
        ''' </summary>
        ''' <returns></returns>
        Property UsePaymentGatewayAggregator As Boolean

        ''' <summary>
        '''Go id, na kterou bude smerováno v případě, když nebude daná měna definovaná na GoPay účtu připojeném na systému. A pokud nebyla nalezena ani defaultní měna na daná pobočce
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorGoPayGoID As String

        ''' <summary>
        ''' Default payment method na GoID pro risení plateb - Aggregator
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorGoPayDefaultPaymentMethod As GoPayPaymentMethods

        ''' <summary>
        ''' Nastavení GoPayClientID na agregátor
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorGoPayClientID As String

        ''' <summary>
        ''' Nastavení GoPayClientSecret na agregátor
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorGoPayClientSecret As String

        ''' <summary>
        ''' Przelewy24 aggregator credentials. GetAggregatorIsProductionEnvironment reads their live
        ''' or test switch from AggregatorPrzelewy24IsProductionEnvironment, which is a separate
        ''' property.
        ''' </summary>
        Property AggregatorPrzelewy24MerchantID As String
        Property AggregatorPrzelewy24User As String
        Property AggregatorPrzelewy24SecretID As String
        Property AggregatorPrzelewy24CRCKey As String

        ''' <summary>
        ''' Stripe aggregator keys. Their live or test switch is
        ''' AggregatorStripeIsProductionEnvironment, read through
        ''' GetAggregatorIsProductionEnvironment.
        ''' </summary>
        Property AggregatorStripePublishableKey As String
        Property AggregatorStripeSecretKey As String

        ''' <summary>
        ''' PayPal aggregator credentials. Their live or test switch is
        ''' AggregatorPayPalIsProductionEnvironment, read through
        ''' GetAggregatorIsProductionEnvironment.
        ''' </summary>
        Property AggregatorPayPalClientID As String
        Property AggregatorPayPalSecretID As String

#End Region

        Property ShowDeliveryTimeInBasket As Boolean

        ''' <summary>
        ''' Maps a payment method to the live or test flag of its aggregator account. Klarna and
        ''' KlarnaPayments both read AggregatorKlarnaIsProductionEnvironment, so they cannot be
        ''' switched separately. A method with no Case here falls through to False, so a new gateway
        ''' needs its own Case or it is always reported as not production.
        ''' </summary>
        Function GetAggregatorIsProductionEnvironment(type As Payments.PaymentMethods) As Boolean
            Select Case type
                Case Payments.PaymentMethods.GoPay
                    Return AggregatorGoPayIsProductionEnvironment
                Case Payments.PaymentMethods.Przelewy24
                    Return AggregatorPrzelewy24IsProductionEnvironment
                Case Payments.PaymentMethods.Stripe
                    Return AggregatorStripeIsProductionEnvironment
                Case Payments.PaymentMethods.Klarna
                    Return AggregatorKlarnaIsProductionEnvironment
                ' Same flag as the Case above. Both Klarna methods share one production switch and
                ' the single Klarna username and password pair.
                Case Payments.PaymentMethods.KlarnaPayments
                    Return AggregatorKlarnaIsProductionEnvironment
                Case Payments.PaymentMethods.PayPal
                    Return AggregatorPayPalIsProductionEnvironment
            End Select
            ' Reached by every method without a Case. The caller gets False, meaning not
            ' production, rather than an exception.
            Return False
        End Function

        Property AllowedToShowPromotionOldPrice As Boolean

        ''' <summary>
        ''' Uživatelovy osoby bude prasovany na slozce z pole Phone2
        ''' </summary>
        ''' <returns></returns>
        Property ShowUserOwnerPhone As Boolean

        ''' <summary>
        ''' Pokud true, tak se pri vlozeni objednavky, na mistu kde je kontakt na pobocku, vybrany default na branch, zobrazi i telefonni cislo (stormware pokud je v licencNumber, tak se zobrazi i kontaktni cislo)
        ''' </summary>
        ''' <returns></returns>
        Property ShowContactNumber As Boolean

        ''' <summary>
        ''' Flag, zda je nakonfigurovany GoPay aggregator pro zivou integraci
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorGoPayIsProductionEnvironment As Boolean

        ''' <summary>
        ''' Flag, zda je nakonfigurovany Przelewy24 aggregator pro zivou integraci
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorPrzelewy24IsProductionEnvironment As Boolean

        ''' <summary>
        ''' Flag, zda je nakonfigurovany Stripe aggregator pro zivou integraci
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorStripeIsProductionEnvironment As Boolean
        ''' <summary>
        ''' Flag, zda je nakonfigurovany PayPal aggregator pro zivou integraci
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorPayPalIsProductionEnvironment As Boolean

        ''' <summary>
        ''' The only Klarna credentials in the class. Both PaymentMethods.Klarna and
        ''' PaymentMethods.KlarnaPayments map to the single Klarna production flag.
        ''' </summary>
        Property AggregatorKlarnaUsername As String
        Property AggregatorKlarnaPassword As String

        ''' <summary>
        ''' Flag, zda je nakonfigurovany Klarna aggregator pro zivou integraci
        ''' </summary>
        ''' <returns></returns>
        Property AggregatorKlarnaIsProductionEnvironment As Boolean

        ''' <summary>
        ''' Pokud true, tak se u TecDoc cross budou zobrazovat i jineTecDoc cisla (aktualne volvo)
        ''' </summary>
        ''' <returns></returns>
        Public Property ShowOtherTecDocNumbers As Boolean
        ''' <summary>
        ''' Pokud true, tak se u TecDoc cross budou zobrazovat i jineTecDoc cisla (aktualne volvo) a produkty, ktere mají Replacementy
        ''' </summary>
        ''' <returns></returns>
        Public Property ShowProductWithReplacements As Boolean

        ''' <summary>
        ''' One description per language. SortedList keeps its keys unique and ordered. Add with a
        ''' language already present throws ArgumentException, while the indexer replaces the value.
        ''' Not created by the constructor, so it is Nothing until assigned.
        ''' </summary>
        Public Property TransportGroupDescriptionInfo As SortedList(Of Languages, String)
        Public Property AutoCollapseFilterModuleAfterApplication As Boolean

        ''' <summary>
        ''' Pokud neplati, tak bude shortcut oblast jen slouzit pro vyhledavani a nezobrazi se tam stromy
        ''' </summary>
        ''' <returns></returns>
        Public Property ShowTreeSubnodesInShortcuts As Boolean
    End Class
End Namespace
