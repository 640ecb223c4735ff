Imports System.ComponentModel

''' <summary>
''' Gives each user-facing message, question and label a fixed integer code, and attaches its Czech
''' wording through System.ComponentModel.DescriptionAttribute. Code passes and compares Texts
''' values. The wording is reached only by reflecting on the member's field and reading its
''' Description, because ToString() returns the identifier, not the text. Every member carries an
''' explicit number, from 0 up to 1534, so a member's code does not depend on where it sits in the
''' list. Some texts are whole sentences, some are yes/no questions, and some are fragments that
''' need a run-time value joined before or after them, so choosing a member also decides how its
''' result is assembled.
''' </summary>
Public Enum Texts
    ''' <summary>
    ''' Zero is the value of any Texts variable or field that was never assigned, and of
    ''' CType(0, Texts). An unset message therefore reads as "(výchozí)" instead of failing.
    ''' Moving zero to another member would change what every unassigned value shows.
    ''' </summary>
    <Description("(výchozí)")> DefaultOption = 0
    <Description("(originální strom Tecdoc)")> TecDocOriginalTree = 1
    <Description("(základní profil)")> TecDocBasicTreeProfile = 2
    ''' <summary>
    ''' Closed (3) and NotClosed (4) are state labels meaning "closed" and "not closed". Close (27)
    ''' and Open (26) hold the verbs "close" and "open". A column showing a document's state uses
    ''' this pair, and a button or menu entry uses the other.
    ''' </summary>
    <Description("Uzavřeno")> Closed = 3
    <Description("Neuzavřeno")> NotClosed = 4
    ''' <summary>
    ''' Codes 5 to 11 are the display names of seven document kinds. Their numbers belong to this
    ''' enumeration alone. Converting another document-type number into Texts with CType lands on
    ''' these members only where the two numberings happen to agree, so a mapping written member by
    ''' member is what keeps a kind and its label together.
    ''' </summary>
    <Description("Košík")> Basket = 5
    <Description("Objednávka")> Order = 6
    <Description("Faktura")> Invoice = 7
    ''' <summary>
    ''' DeliveryNote shows "Dodací list". DeliveryNote_Internal (34) and many DeliveryNote_*
    ''' messages speak of a "výdejka" (issue slip), and ReceivedDeliveryNoteNotExits (742) speaks of
    ''' a "příjemka" (receipt slip). The identifiers share a stem but the wording differs, so choose
    ''' the member by the text the user should read.
    ''' </summary>
    <Description("Dodací list")> DeliveryNote = 8
    <Description("Paragon")> Receipt = 9
    <Description("Poptávka")> Inquiry = 10
    <Description("Zpětný list")> ReturnDoc = 11
    ''' <summary>
    ''' Yes and No are ordinary codes 12 and 13, not Boolean values. In VB, CInt(True) is -1,
    ''' which names no member, and CInt(False) is 0, which is DefaultOption. A Boolean has to be
    ''' mapped to these two members explicitly, not converted.
    ''' </summary>
    <Description("Ano")> Yes = 12
    <Description("Ne")> No = 13
    ''' <summary>
    ''' "(není)" is code 14, not zero. An unassigned Texts value is DefaultOption, not None.
    ''' </summary>
    <Description("(není)")> None = 14
    ''' <summary>
    ''' Codes 15 to 19 label a date relative to today: today, yesterday, tomorrow, the day after
    ''' tomorrow, and "Starší" (older) for earlier dates. No member labels a date later than
    ''' AfterTomorrow. Such a date needs wording from elsewhere, for example After and Days placed
    ''' around a number.
    ''' </summary>
    <Description("Dnes")> Today = 15
    <Description("Včera")> Yesterday = 16
    <Description("Zítra")> Tomorrow = 17
    <Description("Pozítří")> AfterTomorrow = 18
    <Description("Starší")> Older = 19
    ''' <summary>
    ''' After ("Za", in) and Days ("Dny", days) are single words with no spacing of their own.
    ''' Joined as After + " 3 " + Days, they read "Za 3 Dny". "Dny" is the Czech plural used with
    ''' counts of 2 to 4. Counts of 5 and more take another form, which neither member supplies.
    ''' </summary>
    <Description("Za")> After = 20
    <Description("Dny")> Days = 21
    ''' <summary>
    ''' Several texts report an empty result in slightly different words: NoDataToShow here,
    ''' ListEmpty (411) for a list, Print_NoDataToPrint (493) for printing, and
    ''' Selected_WithinSpecifiedRangeNoDataAvailable (765) for a chosen range. They are separate
    ''' codes, so a test for "nothing found" has to check for whichever of them the code in question
    ''' returns.
    ''' </summary>
    <Description("Žádná data ke zobrazení.")> NoDataToShow = 22
    <Description("Celý systém")> WholeSystem = 23
    <Description("Status")> Status = 24
    <Description("Zaokrouhlení")> Rounding = 25
    ''' <summary>
    ''' This text is identical to Info_MaximumLengthExceeded. Identical texts under different
    ''' codes occur several times: Delete_Permanent and Continue_EmptyRecycleBin,
    ''' Provide_IssueDate and Provide_IssuedDate, ItemAlreadyExist and Item_AlreadyExists,
    ''' Provide_NumLine and Provide_DocumentLine, ExRate_AlreadyExists and
    ''' Info_ExRateAlreadyExists. A text therefore never identifies a single code, so compare
    ''' enum values, not descriptions.
    ''' </summary>
    <Description("Otevřít")> Open = 26
    <Description("Uzavřít")> Close = 27
    <Description("Odstranit")> Delete = 28
    <Description("S něčím")> WithSomething = 29
    ''' <summary>
    ''' InvalidItem reports one bad item, and InvalidItems (841, "Chybné položky.") is the plural
    ''' label. Both end in a full stop, so neither is built to have a value appended straight after
    ''' it.
    ''' </summary>
    <Description("Neplatná položka.")> InvalidItem = 30
    ''' <summary>
    ''' Like DefaultOption and None, this label is written in parentheses. In a list of choices the
    ''' three read as special entries ("default", "none", "no limit") rather than as data values.
    ''' </summary>
    <Description("(bez omezení)")> Unlimited = 31
    ''' <summary>
    ''' DeliveryAddress_UseMainAddress (32) and DeliveryAddress_ProvideOther (33) are the two labels
    ''' of one either-or choice: the same delivery address, or a different one.
    ''' </summary>
    <Description("Stejná dodací adresa")> DeliveryAddress_UseMainAddress = 32
    <Description("Jiná dodací adresa")> DeliveryAddress_ProvideOther = 33
    <Description("Interní výdejka")> DeliveryNote_Internal = 34
    <Description("Byl překročen maximální možný počet znaků.")> CharacterLimitExceeded = 35
    ''' <summary>
    ''' These two refuse a correction (36) or a copy (37) because of the document's type.
    ''' Document_CanNotMakeCorrectionForCorrection (1394) and Document_CanNotMakeCopyForCorrection
    ''' (1395) say the same for the specific case of a correction document. The general pair
    ''' therefore fits any other type that blocks the action.
    ''' </summary>
    <Description("Pro tento druh dokladu nelze vytvořit dobropis.")> Document_ForGivenTypeCanNotCreateCorrection = 36
    <Description("Pro tento druh dokladu nelze vytvořit kopii.")> Document_ForGivenTypeCanNotCreateCopy = 37
    ''' <summary>
    ''' This is a yes/no question ending in a question mark, so it suits a confirmation dialog
    ''' rather than an information box.
    ''' </summary>
    <Description("Resetovat toto nastavení?")> ResetConfiguration = 38
    ''' <summary>
    ''' This text is only a label with a colon, so a caller is expected to append the actual
    ''' message after it.
    ''' </summary>
    <Description("A-TRUST:")> A_Trust_0001 = 39
    ''' <summary>
    ''' The text ends with a question mark followed by a space, and the next text ends with a full
    ''' stop followed by a space. The trailing space is part of the stored Description, so an exact
    ''' string comparison or a length count includes it.
    ''' </summary>
    <Description("Povolit přístup pro vybrané IP adresy? ")> Access_AccessForSpecifiedIPAddresses = 40
    <Description("IP adresa již existuje. ")> Access_IPAddressAlreadyExists = 41
    ''' <summary>
    ''' Access_Denied (42) is the general refusal, and codes 43, 44 and 45 name the operation (edit,
    ''' delete, create). Code 46 speaks of "prověření", a clearance level, rather than "oprávnění",
    ''' a permission. Code 47 limits the action to the administrators' group. A clearance check
    ''' therefore fits 46 rather than 42.
    ''' </summary>
    <Description("Pro tuto operaci nemáte potřebné oprávnění.")> Access_Denied = 42
    <Description("Pro editaci nemáte potřebné oprávnění.")> Access_ForEdit_Denied = 43
    <Description("Pro odstranění nemáte potřebné oprávnění.")> Access_ForDelete_Denied = 44
    <Description("Pro založení nemáte potřebné oprávnění.")> Access_ForCreate_Denied = 45
    <Description("Pro tuto operaci nemáte potřebné prověření.")> Access_InsufficientSecurityLevel = 46
    <Description("Operaci může provést pouze člen skupiny správců.")> Access_SupervisorAccessRequired = 47
    ''' <summary>
    ''' The wording "original and target are the same" appears here for accounts and in
    ''' Product_OriginalAndTargetedAreSame (507) for cards. Only the noun differs ("účet" versus
    ''' "karta"), so pick the member by what is being merged or moved.
    ''' </summary>
    <Description("Původní a nový účet jsou shodné.")> Account_OriginalAndTargetedAreSame = 48
    <Description("Označte kontrolní hlášení.")> Accounting_ControlListSelectionIsEmpty = 49
    <Description("Všechny položky jsou již zkontrolovány.")> AllItemsChecked = 50
    <Description("Povolit označené položky pro objednání?")> Allow_SelectedItemsForOrder = 51
    ''' <summary>
    ''' Amount_IsObligatory reads "The amount is required." and Provide_Amount (927) reads "No
    ''' amount entered.". Both answer the same empty-field case in different words.
    ''' </summary>
    <Description("Částka je povinná.")> Amount_IsObligatory = 52
    <Description("Archivovat všechny karty tohoto dodavatele?")> Archive_AllSupplierItems = 53
    <Description("Archivovat vybrané položky?")> Archive_SelectedItems = 54
    <Description("Některý z vybraných nákladových listů obsahuje položky. Takové nákladové listy nelze archivovat.")> Archive_SelectedPackingLabelContainsItems_PackingLabelCanNotBeArchived = 55
    <Description("Zobrazit kompletní protokol?")> Ask_ViewCompleteLog = 56
    ''' <summary>
    ''' Ask_WMS_0001 says quantities on the selected items are overwritten to 0 where no
    ''' terminal picking took place. Ask_WMS_0002 confirms the quantity sent to dispatch and
    ''' ignores terminal picking. Both end with the same question, so only the preceding
    ''' sentences tell them apart.
    ''' </summary>
    <Description("Bude potvrzeno množství vyexpedované pomocí skladových terminálů.Pokud nepoužíváte takové vychystání, přepíše se veškeré množství na vybraných položkách na 0!Opravdu chcete potvrdit vychystání vybraných expedičních listů?")> Ask_WMS_0001 = 57
    <Description("Bude potvrzeno stejné množství, jako šlo do expedice. Pokud proběhlo vychystání pomocí skladových terminálů, pak toto nebude bráno v potaz.Opravdu chcete potvrdit vychystání vybraných expedičních listů?")> Ask_WMS_0002 = 58
    <Description("Zápis metadat pro E-Tresor byl úspěšný.")> ATrus_MetadataWiriteSucceed = 59
    <Description("Systém A-Trust není aktivní. Bude vytištěn doklad bez QR kódu.")> ATrustDisabled_DocumentPrintWithoutQRCode = 60
    <Description("Systém A-Trust není nastaven pro vybranou pobočku. Nelze provést tisk dokladu.")> ATrustNotConfiguredForSelectedBranch_DocumentCanNotBePronted = 61
    ''' <summary>
    ''' This is a question ending in "Pokračovat?" (continue?), like many members whose names end in
    ''' _Continue. A yes answer lets a receipt be made against an archived item, so the caller
    ''' decides what a no answer cancels.
    ''' </summary>
    <Description("Pokoušíte se udělat příjem na archivovanou položku. Pokračovat?")> Attempt_MakeIncomeToArchivedItem_Continue = 62
    ''' <summary>
    ''' Authentication_InvalidCredentials says the login details are invalid.
    ''' Credentials_IncorrectLoginOrPassword (113) says the name or the password is wrong, and
    ''' Credentials_IncorrectPassword (114) blames the password alone. The narrower text tells the
    ''' user more, so it fits where the check knows which part failed.
    ''' </summary>
    <Description("Neplatné přihlašovací údaje.")> Authentication_InvalidCredentials = 63
    <Description("Vyhodnotit refakturaci automaticky dle přednastavených parametrů?")> AutoEvaluateInvoicingAccordingToConfiguration = 64
    <Description("Některé položky příkazu nesplňují podmínky pro vytvoření příkazu k úhradě. Detaily nalezene pod každou položkou.")> Bank_SomeItemsBreakRulesForBankOrder_DetailsAboveEachItem = 65
    <Description("Číslo účtu, pro který je určen tento bankovní výpis, není zaveden v seznamu účtů. Import nemůže pokračovat.")> BankAccount_AccountForBankReportNotProvided_ImportCanNotContinue = 66
    <Description("Nebyl nalezen čárový kód u žádného zboží. Chcete čárový kód přiřadit zboží z dokladu?")> BarCodeNotFound_AttachBarCodeFromDocument = 67
    <Description("Přesunout rezervovanou položku do dnešního košíku zákazníka?")> Basket_MoveReservedItemToTodaysCustomerBasket = 68
    ''' <summary>
    ''' The text states an order of steps: unsaved form changes are saved first and the cash desk is
    ''' registered second. It asks whether to save the data now.
    ''' </summary>
    <Description("Před registrací pokladny je nezbytné uložit změny ve formuláři. Uložit data?")> BeforCashDeskRegistrationChangesMustBeSaved_SaveData = 69
    ''' <summary>
    ''' The text sets three steps before a certificate can be saved: download the certification
    ''' data, check that the certificate is valid, then save. Provide_LoadCertificationData (613)
    ''' asks for the first of these steps on its own.
    ''' </summary>
    <Description("Před uložením certifikátu je nutné stáhnout certifikační data a ověřit platnost certifikátu.")> BeforeSavingCertificateDataMustBeDownladedAndValidated = 70
    <Description("Plán pro zadané období již existuje.")> BI_TurnoverPlansForSelectedPeriodExists = 71
    <Description("Zablokovat přístup pro vybrané IP adresy?")> Block_AccessForGivenIPAddresses = 72
    ''' <summary>
    ''' BothPanelsMustBeLoaded (73) and InitializeBothListsFirst (378) state the same precondition
    ''' for work across two sides: both sides have to be loaded first.
    ''' </summary>
    <Description("Pro práci je potřeba načíst oba panely.")> BothPanelsMustBeLoaded = 73
    <Description("Střediska nemohou být stejná.")> Branch_CanNotBeEqual = 74
    <Description("Toto středisko nelze u této složky zvolit (kvůli zadanému středisku u nadřízených složek).")> Branch_CanNotBeSelected = 75
    <Description("Výpočet je dokončen.")> Calculation_Finished = 76
    <Description("Nelze kopírovat mezi stejnými regiony.")> CanNotCopyAmongstSameRegions = 77
    <Description("Pokud není doklad není naskladněn nelze provést kopírování.")> CanNotCopyUnclosedDocument = 78
    <Description("Nelze vytvářet kopie.")> CantCreateCatalogItemCopy = 79
    <Description("Nelze uložit prázdný text.")> CantSaveEmptyText = 80
    <Description("Na zvolené pokladně byla již od posledního daňového dokladu vytvořena měsíční/roční uzávěrka. Přesto pokračovat?")> CashDesk_CreateFinalReport = 81
    <Description("Nemůžete provádět úhradu paragonů protože nemáte aktivní pokladnu.")> CashDesk_Inactive_CantReceiveCashPayments = 82
    <Description("Pokladní doklad se nepodařilo vytvořit.")> CashDeskDocument_CreateFailed = 83
    <Description("Pokladna pod stejným názvem již byla registrována.")> CashDeskNameInUse_ProvideAnother = 84
    ''' <summary>
    ''' The text warns that registration cannot be undone and that the cash desk ID for the chosen
    ''' branch cannot be changed afterwards, then asks whether to continue. A yes answer is the
    ''' user's consent to an irreversible step.
    ''' </summary>
    <Description("Registrace pokladny je nevratný process a nebude již možné ID pokladny pro vybrané středisko změnit. Chcete pokračovat?")> CashDeskRegistrationIsIreversibleOperationAndCanNotBeChangedLater_Continue = 85
    <Description("Máte blokovanou pokladní zásuvku. Přejete si zásuvku odblokovat pro ostatní uživatele?")> CashDeskShelf_Locked_UnlockForOtherUsers = 86
    <Description("Tisk nemůže být proveden. Nebyla nalezena platná kombinace pro výběr správného platidla (kombinace měny  a formy úhrady).")> CashRegister_PaymentMethodAndCurrencyNotAssociated_PrintCancelled = 87
    ''' <summary>
    ''' The text has a gap in the middle, "formu úhrady - .", where a payment method name fits.
    ''' Appending a value at the end would put it after the closing sentence, so the caller has to
    ''' insert the value into the string.
    ''' </summary>
    <Description("Tisk nemůže být proveden. Nebyla nalezena kombinace vazby pro formu úhrady - . Zkontrolujte nastavení fiskálního modulu")> CashRegister_PaymentMethodNotAssociated_PrintCancelled = 88
    <Description("Předci této složky mají nelogicky zadaná střediska. Uložení nebude provedeno.")> Catalog_FolderParentsHaveWrongBranchConfiguration_SavingCancelled = 89
    <Description("V cílové kartě již existuje produkt se stejným dodavatelem.")> CatalogItem_AlreadyContainsSubitemWithSameSupplier = 90
    <Description("Katalogová karta již existuje.")> CatalogItem_AlreadyExists = 91
    ''' <summary>
    ''' CatalogItem_Archived_Activate (92) asks whether to reactivate an archived card, and
    ''' CatalogItem_Archived_EditDisabled (93) refuses editing it. The question fits where
    ''' reactivation is offered, and the refusal fits where it is not.
    ''' </summary>
    <Description("Aktivovat katalogovou kartu?")> CatalogItem_Archived_Activate = 92
    <Description("Katalogová karta je archivovaná a nelze ji editovat.")> CatalogItem_Archived_EditDisabled = 93
    <Description("Produkt nemá skladovou kartu.")> CatalogItem_HasNoStockCard = 94
    <Description("Katalogová karta je uzamčena pro editaci. Změny v kartě mohou provádět pouze její manažeři nebo správci.")> CatalogItem_LockedForEdit_ChangePermittedToManager = 95
    ''' <summary>
    ''' The price lock only raises a question here ("Pokračovat?"). Overwrite_CatalogItemWithLock
    ''' (486) asks instead about overwriting a card whose settings are locked.
    ''' </summary>
    <Description("Nastavení cen katalogové karty je uzamčeno. Pokračovat?")> CatalogItem_PriceLockEnabled_Continue = 96
    <Description("Pro tuto kartu ani pro strukturu do které je zařazena nejsou definována pravidla pro výpočet nákupní/referenční ceny.")> CatalogItem_RCPriceRuleNotDefinedNorForCatalogItemNeitherForRelatedStructure = 97
    <Description("Certifikát nelze načíst.")> Certificate_LoadFailed = 98
    <Description("Certifikát načten.")> Certificate_LoadSuccessful = 99
    <Description("Zvolený certifikát je již přidělen nejméně jedné z poboček a bude potřeba změnit nastavení vybraných středisek a přidělit nový certifikát. Pokračovat?")> CertificateAlreadyAssociatedToBranch_Continue = 100
    ''' <summary>
    ''' CloseSelectedCashDesks (101) and DeactivateSelectedCashDesk_IfWasActive_CanNotBeUsedAnymore
    ''' (135) both ask about closing cash desks and warn about desks already in use. Code 101 speaks
    ''' of the selected desks in the plural, and 135 speaks of one desk and says its ID cannot be
    ''' reused.
    ''' </summary>
    <Description("Uzavřít vybrané pokladny? Pokud byla pokladna používána, nebude možné na této pokladně vystavit žádný nový doklad.")> CloseSelectedCashDesks = 101
    <Description("Pro toto středisko již existuje článek, který je nastaven jako vyskakovací okno.")> CMS_ForGivenBranchAlreadyExistsArticleShownAsPopup = 102
    <Description("Pro některé z jiných středisek již existuje článek, který je nastaven jako vyskakovací okno.")> CMS_ForSomeBranchesAlreadyExistsArticleShownAsPopup = 103
    <Description("Zadejte příjemce provize.")> Commissions_SelectRecipient = 104
    <Description("Zadejte typ příjemce provize.")> Commissions_SelectRecipientType = 105
    ''' <summary>
    ''' Configuration_SaveNecessary_Continue (106) asks whether to continue with a save that is
    ''' required first. ConfigurationChanged_SaveChanges (107) asks whether to save changed
    ''' settings. SaveChanges (760) and Save_Changes (857) are shorter, general save questions with
    ''' nearly the same words.
    ''' </summary>
    <Description("Před pokračováním je potřeba uložit konfiguraci. Pokračovat?")> Configuration_SaveNecessary_Continue = 106
    <Description("Nastavení bylo změněno. Uložit nastavení?")> ConfigurationChanged_SaveChanges = 107
    ''' <summary>
    ''' Six questions cover every pair of configured document type (delivery note, invoice,
    ''' receipt) with a different issued type. Each name gives the configured type first and the
    ''' type being issued second.
    ''' </summary>
    <Description("Kontrolní hlášení načteno.")> ControlList_Loaded = 108
    <Description("Pro export je nezbytn mít načtené existující kontrolní hlášení")> ControlReport_LoadedExistingReportRequiredForExport = 109
    ''' <summary>
    ''' These are three closing questions: annual (110), monthly (111) and zero-value document
    ''' (112). Each ends in a question mark and expects a yes/no answer.
    ''' </summary>
    <Description("Vytvořit roční uzávěrkový doklad?")> Create_AnnualClosingDocument = 110
    <Description("Vytvořit měsíční uzávěrkový doklad?")> Create_MonthlyClosingDocument = 111
    <Description("Vytvořit nulový doklad?")> Create_ZeroValueDocument = 112
    <Description("Jméno nebo heslo není správné.")> Credentials_IncorrectLoginOrPassword = 113
    <Description("Heslo není správné.")> Credentials_IncorrectPassword = 114
    ''' <summary>
    ''' This is the text of the previous member plus a closing question offering a cash invoice,
    ''' so use it only where the user can answer.
    ''' </summary>
    <Description("Není zadáno jméno uživatele")> Credentials_LoginNotProvided = 115
    <Description("Není zadáno heslo uživatele")> Credentials_PasswordNotProvided = 116
    <Description("Zákazník má nastaven odběr na dodací listy. Přejete si přesto vystavit fakturu?")> Customer_ConfiguredForDeliveryNote_CreateInvoice = 117
    <Description("Zákazník má nastaven odběr na dodací listy. Přejete si přesto vystavit paragon?")> Customer_ConfiguredForDeliveryNote_CreateReceipt = 118
    <Description("Zákazník má nastaven odběr na fakturu. Přejete si přesto vystavit dodací list?")> Customer_ConfiguredForInvoice_CreateDeliveryNote = 119
    <Description("Zákazník má nastaven odběr na fakturu. Přejete si přesto vystavit paragon?")> Customer_ConfiguredForInvoice_CreateReceipt = 120
    <Description("Zákazník má nastaven odběr na paragon. Přejete si přesto vystavit dodací list?")> Customer_ConfiguredForReceipt_CreateDeliveryNote = 121
    <Description("Zákazník má nastaven odběr na paragon. Přejete si přesto vystavit fakturu?")> Customer_ConfiguredForReceipt_CreateInvoice = 122
    <Description("Zákazník má blokován výdej na dodací list nebo převodním příkazem protože má překročen kredit. Zákazníkovi je možné vystavit pouze doklad za hotové (paragon, faktura za hotové).")> Customer_CreditOverload_DeliveryNoteOrWireTransferBlocked_CashPaymentRequired = 123
    <Description("Zákazník má blokován výdej na dodací list nebo převodním příkazem protože má překročen kredit. Zákazníkovi je možné vystavit pouze doklad za hotové (paragon, faktura za hotové). Přejete si vystavit fakturu za hotové?")> Customer_CreditOverload_DeliveryNoteOrWireTransferBlocked_CashPaymentRequired_Continue = 124
    <Description("Zákazník nemá hlavní a ověřený bankovní účet")> Customer_HasNoMainAndConfirmedBankAccount = 125
    <Description("Pro vybrané kontaktní centrum není nastaven zákazník.")> Customer_NotSelectForGivenContactCenter = 126
    ''' <summary>
    ''' Customers_CreditOverloaded_AuthorizeOrder (127) asks whether to authorise the order anyway,
    ''' while Customers_CreditOverloaded_OrderCreateBlocked (128) refuses outright. The same
    ''' exceeded credit leads to either text, depending on whether the caller allows an override.
    ''' </summary>
    <Description("Zákazník má překročen kredit. Přesto autorizovat objednávku zákazníka?")> Customers_CreditOverloaded_AuthorizeOrder = 127
    <Description("Zákazník má překročen kredit. Vytvoření objednávky je blokováno.")> Customers_CreditOverloaded_OrderCreateBlocked = 128
    <Description("Zákazník není kompletně vychystán.")> Customers_NotFullyPrepared = 129
    ''' <summary>
    ''' Data_LoadingError (130) is the bare failure. Variant 131 adds that the service is
    ''' unavailable or misconfigured, so it fits only where the data is loaded through a service.
    ''' </summary>
    <Description("Nepodařilo se načíst data.")> Data_LoadingError = 130
    <Description("Nepodařilo se načíst data. Služba je nedostupná nebo je chybná konfikurace.")> Data_LoadingError_ServiceUnavailableOrNotConfigured = 131
    <Description("Databáze neobsahuje potřebné sloupce.")> Database_DoesNotContainRequiredFields = 132
    ''' <summary>
    ''' The text reads "Odesílání dat dokončeno.", meaning that sending the data has finished, and
    ''' that is what the user is shown.
    ''' </summary>
    <Description("Odesílání dat dokončeno.")> DataSend_Failed = 133
    <Description("Deaktivovat vybrané licence?")> Deactivate_SelectedLicences = 134
    <Description("Přejete si uzavřít vybranou pokladnu? V případě, že již byla pokladna aktivní, jedná se o nevratný stav a dané Cashbox ID již nebude možné dále použít.")> DeactivateSelectedCashDesk_IfWasActive_CanNotBeUsedAnymore = 135
    <Description("Opravdu zvolit hlavní sklad pro kompletní refakturaci?")> Decide_RealyUseMainWarehouseForRefacturation = 136
    ''' <summary>
    ''' Deactivate_SelectedLicences (134) uses the verb "Deaktivovat" (deactivate), and this member
    ''' uses "Zneplatnit" (invalidate). The two names differ by one letter but the verbs differ, so
    ''' choose by the action about to run. Update_ActivateSelectedLicences (790) is the matching
    ''' activation question.
    ''' </summary>
    <Description("Zneplatnit vybrané licence?")> Dectivate_SelectedLicences = 137
    ''' <summary>
    ''' Delete_AccessDenied carries almost the words of Access_ForDelete_Denied (44), but it says
    ''' "záznamu" (record) and has no closing full stop. Delete_InsufficientSecurityLevel (161) is
    ''' its counterpart for a clearance level and also ends without a full stop.
    ''' </summary>
    <Description("Pro odstranění záznamu nemáte potřebné oprávnění")> Delete_AccessDenied = 138
    <Description("Odstranit všechny položky?")> Delete_AllItems = 139
    ''' <summary>
    ''' Codes 140, 141 and 142 each give one reason a warehouse cannot be deleted: it is a system
    ''' warehouse, it still holds stock and can only be archived, or it has sub-warehouses.
    ''' Delete_CanNotProcess_WarehouseNotEmpty (1380) puts the last two into one text, for checks
    ''' that do not tell them apart.
    ''' </summary>
    <Description("Tento sklad je systémový a nelze ho odstranit.")> Delete_CanNotDelete_SystemWarehouse = 140
    <Description("Tento sklad není prázdný a nelze ho tedy odstranit. Takový sklad lze pouze archivovat.")> Delete_CanNotDelete_WarehouseContainsItems = 141
    <Description("Tento sklad obsahuje podsklady a nelze ho odstranit. Nejdříve musíte odstranit všechny podsklady.")> Delete_CanNotDelete_WarehouseContainsSubWarehouses = 142
    <Description("Odstranění není možné, protože doklad obsahuje naskladněné položky.")> Delete_CanNotProceed_DocumentContainsClosedItems = 143
    <Description("Označené záznamy nelze odstranit.")> Delete_CanNotProcess = 144
    <Description("Nelze odstranit protokol, který obsahuje položky. Pro odstranění protokolu nejprve odstraňte tyto položky.")> Delete_CanNotProcess_ContainItems_DeleteItemsFirst = 145
    <Description("Doklad není možné odstranit, protože je zapsán v E-Tresoru.")> Delete_CanNotProcess_DocumentWrittenInETresor = 146
    ''' <summary>
    ''' "DEBUG:" is part of the literal text. Nothing in this file limits this member or
    ''' Delete_EETPrintedDocumentCanNotBeEdited_DEBUG to debug builds, so both exist in every
    ''' build.
    ''' </summary>
    <Description("Nelze odstranit označený model protože je přiřazen k zařízení.")> Delete_CanNotProcess_ModelAssociatedWithDevice = 147
    <Description("Označený RKSV doklad nelze odstranit protože existuje novější doklad ve stejné pokladně.")> Delete_CanNotProcess_RKSVDocument_ExistsNewerAtSameCashDesk = 148
    <Description("Odstranit konfiguraci?")> Delete_Configuration = 149
    <Description("Odstranit nastavení v dané skupině?")> Delete_ConfigurationInGroup = 150
    <Description("Odstranit panel dashboardu?")> Delete_DashboardPanel = 151
    <Description("Odstranit všechny DEP záznamy v systému E-Tresor pro vybranou pokladnu?")> Delete_DEPRecordsForGivenCashDesk = 152
    <Description("Odstranění DEP záznamů pro vybranou pokladnu proběhlo úspěšně.")> Delete_DEPRecordsSucceeded = 153
    <Description("Doklad nelze odstranit pokud obsahuje položky zapsané na sklad. Nejdříve odstraňte tyto položky.")> Delete_DocumentCanNotBeDeletedDueProcessedItems = 154
    <Description("Nelze odstranit doklad vytištěný přes EET.")> Delete_EETPrintedDocumentCanNotBeDeleted = 155
    <Description("DEBUG: Nelze odstranit doklad vytištěný přes EET (v debug módu je povoleno).")> Delete_EETPrintedDocumentCanNotBeDeleted_DEBUG = 156
    <Description("Při odstraňování došlo k chybě.")> Delete_ErrorProcessing = 157
    <Description("Odstranit soubor v původním umístění?")> Delete_FileInOriginalLocation = 158
    <Description("Mazání dokončeno.")> Delete_Finished = 159
    <Description("Odstranit spojení k návazujícím zónám?")> Delete_FolowingZonesConnection = 160
    <Description("Pro odstranění záznamu nemáte dostatečné prověření")> Delete_InsufficientSecurityLevel = 161
    <Description("Odstranit inventuru?")> Delete_Inventory = 162
    <Description("Nelze odstranit položky, které mají vazbu na doklad nebo se nacházejí v uzamčeném období.")> Delete_ItemCanNotBeDeleted_DocumentInLockedPeriod = 163
    <Description("Záznam nelze odstranit protože se k němu vztahují vazby na dokumenty nebo karty zboží.")> Delete_ItemCanNotBeDeleted_ItemRefersToAnotherDocuments = 164
    ''' <summary>
    ''' Unlike most refusals, this text also states what happens instead. Items ordered from a
    ''' supplier are not deleted but set as cancelled. Showing it tells the user that the
    ''' cancellation follows, so it fits only where that step is carried out.
    ''' </summary>
    <Description("Nelze odstranit položky, které jsou objednány u dodavatele. Položky budou nastaveny jako zrušené.")> Delete_ItemsCanNotBeDeleted_ItemsOrderedFromSupplier_ItemsCanceled = 165
    <Description("Odstranit položky které v produktech již existují?")> Delete_ItemsExistingInProducts = 166
    <Description("Odstranit položky z výběru k dalšímu zpracování?")> Delete_ItemsFromSelectionToProcess = 167
    <Description("Odstranění může provést pouze člen skupiny správců.")> Delete_LimitedToSupervisor = 168
    <Description("Pro odstranění lokace je nutné, aby měla nulové množství.")> Delete_LocationHasToHaveZeroQuantity = 169
    ''' <summary>
    ''' Delete_NoItemsSelected says nothing is marked for deletion. Delete_CanNotProcess (144) says
    ''' the marked records cannot be deleted. Together they separate an empty selection from a
    ''' refused one.
    ''' </summary>
    <Description("Nejsou označeny žádné položky k odstranění.")> Delete_NoItemsSelected = 170
    <Description("Odstranění není možné.")> Delete_NotAvailable = 171
    <Description("Složky a soubory v koši budou trvale odstraněny. Opravdu si přeje vysypat koš?")> Delete_Permanent = 172
    <Description("Odstranit spojení k předcházejícím zónám?")> Delete_PredecessingZonesConnection = 173
    <Description("Odstranit označenou sezónu?")> Delete_Season = 174
    <Description("Odstranit vybranou smlovu?")> Delete_SelectedAgreement = 175
    <Description("Odstranit označená spojení?")> Delete_SelectedConnections = 176
    <Description("Odstranit označený záznam včetně nastavení exportu?")> Delete_SelectedCustomer_IncludingConfiguration = 177
    <Description("Odstranit data vybraných zásilek ze serveru DPD?")> Delete_SelectedDPDDataOnServer = 178
    ''' <summary>
    ''' There is a space before the question mark ("kurzy ?"), and it is part of the stored text.
    ''' </summary>
    <Description("Opravdu odstranit vybrané kurzy ?")> Delete_SelectedExRates = 179
    <Description("Odstranit označený soubor?")> Delete_SelectedFile = 180
    <Description("Odstranit vybraný import?")> Delete_SelectedImport = 181
    ''' <summary>
    ''' Delete_SelectedItem (182), Delete_SelectedItems (183) and Delete_SelectedItems_Batch (184)
    ''' differ in number, and 184 adds "(dávkově)", meaning batched. Use 182 for one record and 183
    ''' or 184 for two or more.
    ''' </summary>
    <Description("Odstranit označený záznam?")> Delete_SelectedItem = 182
    <Description("Odstranit označené záznamy?")> Delete_SelectedItems = 183
    <Description("Odstranit označené záznamy (dávkově)?")> Delete_SelectedItems_Batch = 184
    ''' <summary>
    ''' Codes 185 and 186 form a pair about records that may appear again after deletion. Code 185
    ''' reports that they were deleted, and 186 asks before deleting them. Both carry the same
    ''' warning in parentheses.
    ''' </summary>
    <Description("Označené záznamy odstraněny. (mohou se objevit znovu)")> Info_SelectedItemsDeleted_ItemsCanEmergeAgain = 185
    <Description("Odstranit označené záznamy? (mohou se objevit znovu)")> Delete_SelectedItems_ItemsCanEmergeAgain = 186
    ''' <summary>
    ''' The text ends in "Počet položek" (number of items) with no colon and no space, so a count
    ''' needs its own separator. Appending ": 5" gives "Počet položek: 5", while appending "5" glues
    ''' the number to the word.
    ''' </summary>
    <Description("Pokračovat v odstraňování? Počet položek")> Delete_SelectedItems_ItemsCount = 187
    <Description("Označené záznamy se nepodařilo odstranit.")> Delete_SelectedItemsFailed = 188
    ''' <summary>
    ''' The text is identical to that of Delete_Continue (940), "Pokračovat v odstraňování?".
    ''' Comparing descriptions cannot tell the two apart; only the enum values differ.
    ''' </summary>
    <Description("Pokračovat v odstraňování?")> Delete_SelectedLink = 189
    <Description("Odstranit aktuální obrázek?")> Delete_SelectedPicture = 190
    <Description("Označený bod nebo skupina je přiřazen k modelu. Pokračovat v odstraňování?")> Delete_SelectedPointAssociated_Continue = 191
    ''' <summary>
    ''' This text ends with a colon but no space, so a caller appending a number must add its
    ''' own separator. For example, "Odstraněné záznamy:" plus " 12" reads correctly, while plus
    ''' "12" does not. The same applies to ItemsCount, Merge_Count, Payments_CountOfNew,
    ''' Import_Finished_NewRecords, Provide_QuantityMultiplicableBy,
    ''' Provide_QuantityLowerOrEqualThan and the print questions ending in "Počet:".
    ''' </summary>
    <Description("Opravdu chcete odstranit z databáze vybraný tiskový dokument ?")> Delete_SelectedPrintReport = 192
    <Description("Odstranit označený skript?")> Delete_SelectedScript = 193
    <Description("Označená šablona je přiřazena ke kontaktům. Pokračovat v odstraňování?")> Delete_SelectedTemplateAssociated_Continue = 194
    <Description("Převod již obsahuje položky, které prošly skladem. Takový převod nelze odstranit.")> Delete_SelectedTransferContainsProcessedItems_TransferCanNotBeDeleted = 195
    <Description("Odstranit vybrané pravidlo?")> Delete_SelectedVehicle = 196
    <Description("Některý typy interních dokladů nebylo možné odstranit protože jsou již použity u existujících interních dokladů.")> Delete_SomeInternalDocTypesAreInUseAndCanNotBeDeleted = 197
    <Description("Systémovou položku nelze odstranit.")> Delete_SystemItemCanNotBeDeleted = 198
    <Description("Vozidlo, které si partner přidal sám nelze odstranit.")> Delete_VehicleAddedByCustomerCanNotBeDeleted = 199
    <Description("Budou odstraněny všechny položky. Pokračovat?")> Delete_Warning_AllItemsWillBeDeleted = 200
    <Description("Odstraněné záznamy:")> Deleted_ItemCount = 201
    <Description("Skladová výdejka již byla vytištěna. Přesto vytisknout?")> DeliveryNote_AlreadyPrinted_Continue = 202
    ''' <summary>
    ''' The text is identical to that of DeliveryNote_AssociatedToDocumentAndCanNotBeChanged (862).
    ''' Either code shows the same words, so a test on the text cannot tell which one was raised.
    ''' </summary>
    <Description("Výdejka je součástí dokladu a v jejích položkách již nelze provádět žádné změny.")> DeliveryNote_AssociatedToDocument_CanMakeAnyChanges = 203
    <Description("Nelze vytvořit dodací list k mezipobočkové/meziskladové objednávce.")> DeliveryNote_CanNotCreateDeliveryNoteForInternalOrder = 204
    <Description("Výdejka neexistuje.")> DeliveryNote_DoesNotExist = 205
    ''' <summary>
    ''' The text names a "mínusová výdejka", an issue slip with negative quantities, as the source
    ''' the invoice would be made from. It reports that no such slip was created.
    ''' </summary>
    <Description("Nebyla vytvořena žádná mínusová výdejka, ze které by bylo možné vystavit fakturu.")> DeliveryNote_NotCreated_CanNotCreateInvoice = 206
    <Description("Výdejku nelze uložit. Pokračovat v tisku?")> DeliveryNoteCanNotBeSaved_Continue = 207
    <Description("Výdejka je prázdná.")> DeliveryNoteEmpty = 208
    <Description("Zakázat označené položky pro objednání?")> Deny_SelectedItemsForOrder = 209
    <Description("Zařízení se stejným názvem již existuje.")> DeviceWithSameNameAlreadyExists = 210
    ''' <summary>
    ''' The uniqueness stated here applies to the pair of document number and supplier, so the same
    ''' number from a different supplier falls outside this text.
    ''' Provide_ValidAndUniqueDeliveryNoteNumberForGivenSupplier (725) states the same pair rule for
    ''' delivery-note numbers.
    ''' </summary>
    <Description("Doklad s tímto číslem od tohoto dodavatele je již zaveden a nelze jej zavést podruhé.")> Document_AlreadyExists = 211
    <Description("Doklad je již uhrazen.")> Document_AlreadyPaid = 212
    <Description("Pro vytvoření storna výdeje je potřeba stornovat položku původní výdejky v plném počtu. Nelze stornovat pouze část původní položky.")> Document_CancellingDeliveryNoteRequireCancelOriginalDeliveryNoteWithFullQty_CanNotCancelPartially = 213
    ''' <summary>
    ''' The 48-hour limit appears in two texts. This one refuses signing with the certificate,
    ''' while Document_DateOlderThan48Hours_ContinueProcessingWithCurrentDate instead offers to
    ''' resend with the current date and time. Example: a sale dated 50 hours ago falls under
    ''' both.
    ''' </summary>
    <Description("Pro vytvoření storna výdeje nesmí být položky určené ke stornování již na daňovém dokladu. Stornovat lze pouze nevyúčtované položky.")> Document_CancellingDeliveryNoteRequireItemsNotAssociatedToInvoice = 214
    <Description("Doklad nelze odstranit.")> Document_CanNotBeDeleted = 215
    <Description("Nelze stornovat doklad, který je odeslán do EET.")> Document_CanNotCancelDocumentPrintedViaEET = 216
    ''' <summary>
    ''' Codes 217 to 220 state the PL-mode rules for corrections. Invoiced and uninvoiced items
    ''' cannot be mixed, positive and negative corrections cannot be mixed, a foreign-currency
    ''' correction cannot draw on more than one document, and no correction can be made for an item
    ''' not yet invoiced. A selection can break more than one rule at once, but each text names only
    ''' one.
    ''' </summary>
    <Description("V režimu PL nelze kombinovat vyúčtované a nevyúčtované položky.")> Document_CanNotCombineItemsWithAndWithoutInvoiceWithinPLmode = 217
    <Description("V režimu PL nelze kombinovat kladnou a zápornou korekci (s ohledem na stanovení kurzu měny).")> Document_CanNotCombinePositiveAndNegativeCorrectionWithinPLmodeWhile = 218
    <Description("V režimu PL nelze vystavovat dobropisy z více dokladů (platí pouze pro cizí měny). S ohledem na kurz měny musí být vystaven dobropis vždy pouze z jediného dokladu.")> Document_CanNotCreateCorrectionWithinPLmodeFromMoreThanOneInvoice = 219
    ''' <summary>
    ''' The DUZP date must be less than or equal to the issue date, so equal dates pass and only
    ''' a later DUZP date gets this text.
    ''' </summary>
    <Description("V režimu PL nelze vytvářet dobropisy pokud není původní položka již vyúčtovaná.")> Document_CanNotCreateCorrectionWithinPLmodeWhileOriginalItemNotOnInvoice = 220
    <Description("Dobropis k nevyfakturovaným položkám je blokován.")> Document_CanNotIssueCorrectionForItemsWOInvoice = 221
    <Description("Vybraný dobropis není potvrzen zákazníkem a nelze ho zahrnout do příkazu k úhradě.")> Document_CorrectionIsNotConfirmedByCustomer_CantBeInsertedToPaymentOrder = 222
    <Description("Datum dokladu je starší než 48 hodin. Doklad není možné podepsat A-Trust certifikátem.")> Document_DateOlderThan48Hours_CanNotSignWithCertificate = 223
    <Description("Datum a čas tržby uvedený na dokladu je starší než 48 hodin. Odeslat s aktuálním datem a časem?")> Document_DateOlderThan48Hours_ContinueProcessingWithCurrentDate = 224
    <Description("Doklady v tomto dobropisu nejsou všechny uhrazeny a nelze ho zahrnout do příkazu k úhradě.")> Document_NotAllInvoicesPaid = 225
    <Description("Doklad není schválen k úhradě a nelze ho zahrnout do příkazu.")> Document_NotApprovedForPayment = 226
    ''' <summary>
    ''' These two refuse a cancellation because a related document already exists: a cancellation
    ''' document (227) or a correction (228). Document_AssociatedToCorrection_CanNotCancel (1184)
    ''' covers a correction or any other corrective tax document in one text.
    ''' </summary>
    <Description("K dokladu je vystaven storno doklad. Doklad nelze stornovat.")> Document_RelatedCancelDocumentFound_CanNotCancel = 227
    <Description("K dokladu je vystaven dobropis. Doklad nelze stornovat.")> Document_RelatedCorrectionFound_CanNotCancel = 228
    <Description("Datum DUZP musí být menší nebo rovno datu vystavení.")> Document_TaxDateMustBeLessOrEqualToIssuedDate = 229
    <Description("Doklad byl vysaven pro jiný sklad než aktuální.")> Document_IssuedForAnotherWarehouse = 230
    ''' <summary>
    ''' Codes 231 and 232 are the two outcomes of one date choice for sending a document: the date
    ''' of the sale or today's date. Both end with the same question, so only the first sentence
    ''' shows which date applies.
    ''' </summary>
    <Description("Doklad bude odeslán s datem tržby. Pokračovat v odesílání?")> Document_WillBeSentWithCashIncomeDate_Continue = 231
    <Description("Doklad bude odeslán s dnešním datem. Pokračovat v odesílání?")> Document_WillBeSentWithTodayDate_Continue = 232
    <Description("Doklad byl změněn. Přejete si provést opravu zaúčtování?")> DocumentChanged_RunAccountingCheck = 233
    <Description("Nepodařilo se vytvořit doklad.")> Documents_CreatingError = 234
    <Description("Položky ke zpracování obsahují i jiné položky než pouze zboží. Nelze vystavit pouze zpětný list.")> Documents_SelectedItemsContainsVariousItems_ReturnNoteCanNotBeIssued = 235
    ''' <summary>
    ''' This text is a prefix for a date. It ends in "na " so the appended date is separated by
    ''' the trailing space. The 5-day limit exists here only as text, so whatever check moves
    ''' the lower bound must use the same number.
    ''' </summary>
    <Description("EDI - Některé položky objednávky jsou odeslány.")> EDI_SomeItemsOfOrderHaveBeenSent = 236
    ''' <summary>
    ''' Codes 236, 237 and 238 cover the three states of an order's items being sent: some, all and
    ''' none. For an order of 5 items, 0 sent fits 238, 5 sent fits 237, and 3 sent fits 236.
    ''' </summary>
    <Description("EDI - Všechny položky objednávky jsou odeslány.")> EDI_AllItemsOfOrderHaveBeenSent = 237
    <Description("EDI - Žádné položky objednávky nejsou odeslány.")> EDI_AllItemsOfOrderHaveNotBeenSent = 238
    <Description("Není stažen seznam adres. Pokračovat?")> EDI_AddressListNotAvaialable_Continue = 239
    <Description("Chyba při stažení dostupných adres")> EDI_AvailableAddressesDownloadError = 240
    <Description("Chyba při stažení povolených skladů")> EDI_AvailableWarehousesDownloadError = 241
    <Description("Configurace pro EDI není načtená a nelze ji tedy uložit.")> EDI_ConfigurationNotLoaded_CanNotSaveConfiguration = 242
    ''' <summary>
    ''' The questions for addresses (243) and for warehouses (244) both say the current settings are
    ''' saved before the download runs. EDI_AddressListNotAvaialable_Continue (239) and
    ''' EDI_WarehouseListNotAvaialable_Continue (253) are the questions for a list that has not been
    ''' downloaded.
    ''' </summary>
    <Description("Před stažením adres bude uloženo aktuální nastavení. Pokračovat?")> EDI_ConfigurationWillBeSavedBeforeDownloadAdresses_Continue = 243
    <Description("Před stažením povolených skladů bude uloženo aktuální nastavení. Pokračovat?")> EDI_ConfigurationWillBeSavedBeforeDownloadWarehouses_Continue = 244
    <Description("Povolený rozsah je nejvíce 5 dní, spodní hranice byla posunuta na ")> EDI_DateRangeCanNotBeLongerThan5Days_DateFromChangedTo = 245
    <Description("Nemáte oprávnění stahovat tento typ dokumentů pomocí EDI. Kontaktujte dodavatele.")> EDI_DocumentTypeAccessDenied = 246
    <Description("Stáhnout adresy pro vybrané přihlášení?")> EDI_DownloadAvailableAddresses = 247
    <Description("Stáhnout manuálně povolené sklady pro vybrané přihlášení?")> EDI_DownloadAvailableWarehouses = 248
    <Description("Neplatný formát EDI souboru.")> EDI_InvalidFile = 249
    <Description("Pro zadaný rozsah nebyly nalezeny žádné doklady.")> EDI_NoDocumentForSelectedRange = 250
    <Description("Dodavatel nemá aktivní výměnu dat pomoci EDI. Kontaktuje dodavatele.")> EDI_SelectedSupplierNotConfigured_ContactSupplier = 251
    <Description("Dodavatel využívá EDI v.2. Prosím použijte nový formulář pro stahování dokladů.")> EDI_SelectedSupplierUsesEDIv2_UseNewDownloadFormInstead = 252
    <Description("Není stažen seznam skladů. Pokračovat?")> EDI_WarehouseListNotAvaialable_Continue = 253
    <Description("Editace zařazení do tohoto externího katalogu zatím není možná.")> Edit_ExternalCatalogSortingNotAvailableAtTheMoment = 254
    ''' <summary>
    ''' Texts ending in ": " are prefixes: the caller appends a value, and the trailing space is
    ''' what separates it. Trimming these descriptions glues the value to the colon, giving
    ''' "dokladu:123" instead of "dokladu: 123". The same holds for Error_ClosingCashDesk,
    ''' NumLine_SelectionError, Import_Error, InitializationFailed, Document_NewestDateIs,
    ''' CashRegister_CanNotCancelOnDifferentStation, KeyCard_AlreadyAssociated_User,
    ''' CashDesk_BlockedByUser_AskForUnblocking and the other texts ending in ": ".
    ''' </summary>
    <Description("Hromadná editace dokončena.")> Edit_GroupEditFinished_ItemsCount = 255
    <Description("HTML stránka uložena.")> Edit_HTMLPageSaved = 256
    <Description("Emailová adresa není ve správném formátu.")> Email_IncorrectAddressFormat = 257
    <Description("Emailová adresa příjemce je povinná.")> Email_RecipientAddressIsObligatory = 258
    <Description("Email se nepodařilo odeslat.")> Email_SentFailed = 259
    ''' <summary>
    ''' The text is that of Email_SentFailed (259) plus a second sentence asking to check the email
    ''' settings. The two sentences are joined with no space after the full stop.
    ''' </summary>
    <Description("Email se nepodařilo odeslat.Zkontrolujte nastavení pro email.")> Email_SentFailed_CheckConfiguration = 260
    <Description("Email byl odeslán.")> Email_SentSucceeded = 261
    <Description("Prvek vložen do schránky.")> EntityInsertedToClipboard = 262
    <Description("Nepodařilo se k dané složce najít odpovídající dvojici předků v daném středisku. Duplikaci nelze provést.")> Error_CanNotFindRelatedPairOfParentsForGivenFolderAndBranch_DuplicationCancelled = 263
    <Description("Nepodařilo se vytvořit pokladní doklad k dokladu: ")> Error_CashDocumentCreationFailedForDocument = 264
    <Description("Chyba zpracování dokladu fiskálním modulem. Fiskální modul není dostupný.")> Error_CashRegisterProcessing_CashRegisterOffline = 265
    <Description("Chyba zpracování dokladu fiskálním modulem. Špatný formát vstupních dat.")> Error_CashRegisterProcessingDocument_InvalidInputDataFormat = 266
    <Description("Chyba při uzavírání pokladny: ")> Error_ClosingCashDesk = 267
    <Description("Chyba při vytváření objednávky")> Error_CreatingOrder = 268
    <Description("Chyba při vytváření RKSV dokladu.")> Error_CreatingRKSVDocument = 269
    <Description("Chyba při deaktivaci virtuální pokladny.")> Error_DectivationOfVirtualTreasure = 270
    <Description("Chyba při odstaňování položky.")> Error_DeleteItem = 271
    ''' <summary>
    ''' "Chyba:" ends at the colon with no trailing space, unlike the prefix texts that end in ": ".
    ''' An appended message needs its own leading space: "Chyba:" + " timeout" reads "Chyba:
    ''' timeout".
    ''' </summary>
    <Description("Chyba:")> Error_Emerged = 272
    <Description("Chyba při importu bonusů.")> Error_ImportBonuses = 273
    <Description("Neplatný soubor.")> Error_InvalidFile = 274
    <Description("Došlo k chybě při slučování objednávek. Kontaktujte technickou podporu poskytovatele.")> Error_MergingOrders = 275
    <Description("Chyba při získávání certifikátu ze serveru ATrust.")> Error_ObtainingCertificateFromATrust = 276
    <Description("Chyba při získávání ZDA ze serveru ATrust.")> Error_ObtainingZDAFromATrust = 277
    <Description("Chyba při odstranění DEP záznamů v systému E-Tresor.")> Error_ProcessingDEPRecordInETresor = 278
    <Description("Chyba při zpracování dat pro zápis do tiskové fronty.")> Error_ProcessingPrintData = 279
    <Description("Chyba při čtení metadat pro vybranou pokladnu ze systému E-Tresor.")> Error_ReadingMetadataFromETresor = 280
    <Description("Chyba při zápisu položky dokladu.")> Error_SavingItem = 281
    <Description("Chyba sériového portu.")> Error_SerialPortError = 282
    <Description("Webová služba dodavatele vrátila chybu. Chyba webové služby při stahování adres (Zkontrolujte přihlašovací údaje)")> Error_SupplierWebService_AddressDownload_CheckCredentialsAndService = 283
    <Description("Webová služba dodavatele vrátila chybu. Zkontrolujte přihlašovací údaje a dostupnost webové služby.")> Error_SupplierWebService_CheckCredentialsAndService = 284
    <Description("Při převodu zůstatků došlo k chybě.")> Error_TransferingBalances = 285
    ''' <summary>
    ''' The 20 000 row figure appears again in Export_ExcelLimitOverload_Continue, which asks
    ''' instead of refusing. Both texts have to quote the same number as the check that selects
    ''' them.
    ''' </summary>
    <Description("Závažná chyba při zpracování vyjímek automatického kontrolního systému skladu. Kontaktujte poskytovatele.")> Error_TriggerExceptionProcessingFailed = 286
    <Description("Chyba při aktualizaci bodů.")> Error_UpdatingPoints = 287
    <Description("Došlo k chybě při zjišťování počtu položek k naskladnění s nulovou cenou.")> Error_ValidatingItemsWithoutPrice = 288
    <Description("Chyba při zápisu metadat pro E-Tresor.")> Error_WritingMetadataInETresor = 289
    ''' <summary>
    ''' ErrorLoadingCSVFile (290) and ErrorLoadingTXTFile (291) differ only in the extension named
    ''' in parentheses. Pick the one that matches the type of file being read.
    ''' </summary>
    <Description("Chyba čtení textového souboru (csv).")> ErrorLoadingCSVFile = 290
    <Description("Chyba čtení textového souboru (txt).")> ErrorLoadingTXTFile = 291
    <Description("Pro registraci pokladny do systému E-Tresor je nezbytné mít registrovanou pokladnu v systému A-Trust.")> EtresorNeedsNeedsToBeRegisteredToATrust = 292
    <Description("Na tomto skladě již existuje stejná kombinace sektoru a zboží.")> Exists_SameCombinationOfWarehouseSectorCatalogItem = 293
    <Description("Export je dokončen.")> Export_Completed = 294
    <Description("Do souboru typu excel (2003,2007) lze exportovat maximálně 20 000 záznamů. Použijte prosím jiný formát.")> Export_ExcelLimitOverload = 295
    <Description("Zahájit export?")> Export_Execute = 296
    <Description("Chyba exportu.")> Export_Failed = 297
    <Description("Exportní soubor není možné odeslat emailem, protože na disku nebyl nalezen.")> Export_Failed_FileNotFound = 298
    <Description("Zadaný rozsah je neplatný.")> Export_InvalidRange = 299
    <Description("Hlavní konfigurace nenalezena.")> Export_MainConfigurationNotFound = 300
    <Description("Zvolte typ exportu.")> Export_ProvideExportType = 301
    <Description("Zvolte prosím složku pro export.")> Export_ProvideFolder = 302
    ''' <summary>
    ''' At least one output is required, either a file or an email. Choosing neither gets this text,
    ''' while choosing either one or both passes.
    ''' </summary>
    <Description("Je potřeba vybrat minimálně jeden druh výstupu (soubor nebo email).")> Export_ProvideOneOutputTypeAtLeast = 303
    ''' <summary>
    ''' Two size thresholds appear in these texts. Above 10 MB the user gets a yes/no question,
    ''' and above 20 MB sending is refused. Example: a 15 MB file gets this question, while a 25
    ''' MB file gets File_SizeGreaterThan20MB_CanSendByEmail, or the variant offering to save to
    ''' disk. Info_MaxSizeOfFile20MBHasBeenExceeded quotes the same 20 MB.
    ''' </summary>
    <Description("Pro odeslání exportu emailem je nezbytné zadat adresu příjemce.")> Export_ProvideRecipientAddress = 304
    <Description("Zvolený rozsah není platný protože není označena žádná položka k exportu.")> Export_SelectionEmpty = 305
    <Description("Export do souboru XML je dokončen.")> Export_XML_Completed = 306
    ''' <summary>
    ''' The accounting rate text (307) and the general rate text (309) both exclude zero and nothing
    ''' else. Going by their wording, a rate of 0.001 or a negative rate is not what they complain
    ''' about, so any further bound needs a different message.
    ''' </summary>
    <Description("Kurz pro účetnictví musí být jiný než nula.")> ExRate_Accounting_CanNotEqualToZero = 307
    <Description("Kurz pro zvolenou měnu a období již existuje.")> ExRate_AlreadyExists = 308
    <Description("Kurz musí být jiný než nula.")> ExRate_CanNotEqualToZero = 309
    <Description("Soubor uložen.")> File_Saved = 310
    ''' <summary>
    ''' "Soubor uložen do:" ends at the colon without a space. An appended location needs a leading
    ''' space, for example "Soubor uložen do:" + " export.xlsx".
    ''' </summary>
    <Description("Soubor uložen do:")> File_Saved_ToLocation = 311
    <Description("Odesílání souboru bylo přerušeno. Přejete si soubor uložit?")> File_SendingInterrupted_SaveInstead = 312
    <Description("Velikost souboru je vetší než 10MB. Může se stát, že soubor nebude doručen. Přesto odeslat?")> File_SizeGreaterThan10MB_EmailDeliveryCouldFail_Continue = 313
    <Description("Velikost souboru je vetší než 20MB. Soubor není možné odeslat.")> File_SizeGreaterThan20MB_CanSendByEmail = 314
    <Description("Velikost souboru je vetší než 20MB. Soubor není možné odeslat. Uložit soubor na disk?")> File_SizeGreaterThan20MB_CanSendByEmail_SaveToDisc = 315
    <Description("Nepodporovaný typ souboru.")> File_UnsupportedType = 316
    ''' <summary>
    ''' FileAlreadyEncrypted (317) and FileNotEncrypted (318) are the two refusals around one
    ''' encryption state. The first fits a request to encrypt a file that is already encrypted. The
    ''' second fits a request that assumes the file is encrypted, such as decrypting it.
    ''' </summary>
    <Description("Soubor je již šifrován.")> FileAlreadyEncrypted = 317
    <Description("Soubor není šifrován.")> FileNotEncrypted = 318
    <Description("Hotovo.")> Finished = 319
    <Description("Nepodařilo se uložit nastavení pokladního systému.")> FiscalRegister_ConfigurationSavingFailed = 320
    <Description("Složka byla duplikována.")> Folder_DuplicationCompleted = 321
    <Description("Vybraná dvojice složek již existuje v jiné konfiguraci. Vyberte jinou zdrojovou nebo cílovou složku.")> Folders_SelectedFolderPairAlreadySavedToAnotherConfiguration_SelectAnotherFolder = 322
    ''' <summary>
    ''' Function_IsValid (323) and FunctionContainsError (324) are the two results of checking a
    ''' calculation function. Only the second reads as an error.
    ''' </summary>
    <Description("Funkce je v pořádku.")> Function_IsValid = 323
    <Description("Funkce pro výpočet obsahuje chybu.")> FunctionContainsError = 324
    ''' <summary>
    ''' The text ends in a full stop followed by a space, and that space is part of the stored
    ''' Description.
    ''' </summary>
    <Description("Zadané číslo pobočky je již v systému. ")> Given_BranchNuAlreadyExists = 325
    <Description("Zadané přihlašovací údaje jsou neplatné. Zkontrolujte nastavení.")> Given_CredentialsInvalid_CheckConfiguration = 326
    ''' <summary>
    ''' Given_KeyAlreadyExists_ProvideAnother (327), Given_KeyDoesNotExist (328) and
    ''' GivenKeyNotEqual (885) cover three key checks. These are a duplicate key, a missing key, and
    ''' two entered keys that do not match.
    ''' </summary>
    <Description("Zadaný klíč již existuje. Zadejte jiný nebo změňte zadaný.")> Given_KeyAlreadyExists_ProvideAnother = 327
    <Description("Zadaný klíč neexistuje.")> Given_KeyDoesNotExist = 328
    <Description("Zadaný jazyk je již definován.")> Given_LanguageAlreadyDefined_ProvideAnother = 329
    <Description("Zadané SPZ již je v seznamu vozidel.")> Given_PlateNoAlreadyExists = 330
    <Description("Zadaný SEO název článku je již použitý.Zvolte jiný.")> Given_SEOArticleNameOccupied_ProvideAnother = 331
    <Description("Zadané jméno virtuální pokladny již existuje.")> Given_VirtualCashDeskNameExists = 332
    <Description("Taková skupina již existuje.")> Group_AlreadyExists = 333
    <Description("Provést změnu certifikátu u účtu, který již byl použit pokladnou?")> ChangeCertificateOnActiveAndUsedAccount = 334
    <Description("Změny se nepodařilo uložit.")> Changes_NotSavedToDatabase = 335
    <Description("Změny uloženy.")> Changes_Saved = 336
    <Description("Formulář obsahuje neuložené změny. Zavřít bez uložení?")> Changes_Unsaved_CloseWithoutSaving = 337
    <Description("Adresu bodu nelze lokalizovat, zkontrolujte správnost adresy.")> Check_AddressValidity_PointCanNotBeLocalized = 338
    <Description("Opravdu chcete zkontrolovat všechny pozice vybraných produktů, tedy i ty již zkontrolované?")> Check_AllLocationsWithinSelectionAndAlsoChecked = 339
    <Description("Zkontrolujte certifikát nebo zadané heslo.")> CheckCertificateOrPassword = 340
    <Description("Import stromu tohoto externího katalogu ze souboru není možný.")> Import_ExternalTreeImportNotAvailable = 341
    <Description("V souboru je několik neplatných GTU kódů. Podrobnosti lze najít v protokolu.")> Import_FileContainsSomeInvalidGTUCodes_DetailsAvailableWithinLogFile = 342
    <Description("Import dokončen.")> Import_Finished = 343
    <Description("Import dokončen. Nové záznamy:")> Import_Finished_NewRecords = 344
    <Description("Vyberte sloupec s názvem výrobce.")> Import_ProvideColumnWithBrandName = 345
    <Description("Vyberte sloupec s katalogovým číslem.")> Import_ProvideColumnWithCatalogItem = 346
    <Description("Vyberte sloupec s katalogovým číslem pro kopii karty.")> Import_ProvideColumnWithCatalogItemForCopy = 347
    <Description("Vyberete sloupec s prefixem kódu dodavatele.")> Import_ProvideColumnWithSupplierPrefix = 348
    <Description("DIČ v certifikátu neodpovídá DIČ vybrané provozovny.")> Info_CertificateVatIDDiffersFromBranchVatID = 349
    <Description("Nastavení nelze uložit. Zkontrolujte hodnoty vybraných atributů.")> Info_ConfigurationSaveFailed_CheckAttributtes = 350
    <Description("Spojení s Ixleza.SMS.Gate se nezdařilo.")> Info_ConnectionToIxlezaSMSGate_Failed = 351
    <Description("Spojení s Ixleza.SMS.Gate je v pořádku.")> Info_ConnectionToIxlezaSMSGate_Succeeded = 352
    <Description("Kopírování je dokončeno.")> Info_CopyingFinished = 353
    <Description("Dodací podmínky uloženy.")> Info_DeliveryConditionsSaved = 354
    <Description("Dodací list nelze odstranit.")> Info_DeliveryNotCanNotBeDeleted = 355
    ''' <summary>
    ''' Codes 356 and 357 report a following number outside the range of the number line, and both
    ''' texts use strict comparisons. With a start of 100 and an end of 999, a following number of
    ''' 1000 fits 356 and 50 fits 357. The values 100 and 999 fit neither text.
    ''' </summary>
    <Description("Následující číslo je větší než konečná hodnota číselné řady.")> Info_FollowingNumberIsGreaterThanFinalValueForNumLine = 356
    <Description("Následující číslo je menší než počáteční hodnota číselné řady.")> Info_FollowingNumberIsLessThanStartValueForNumLine = 357
    ''' <summary>
    ''' Info_GoupWithSameDefiitionExists (358) rejects a group whose item definition repeats an
    ''' existing one. Info_GroupAlreadyExists (359) rejects a repeated name, and Group_AlreadyExists
    ''' (333) is a shorter general form.
    ''' </summary>
    <Description("Skupina se stejnou definicí položek již existuje.")> Info_GoupWithSameDefiitionExists = 358
    <Description("Skupina se stejným názvem již existuje.")> Info_GroupAlreadyExists = 359
    <Description("Kurz není platný.")> Info_InvalidExRate = 360
    <Description("Kurz pro DPH není správný.")> Info_InvalidVATExRate = 361
    <Description("Byl překročen maximální možný počet znaků.")> Info_MaximumLengthExceeded = 362
    <Description("Překročena maximální velikost souboru (20 MB).")> Info_MaxSizeOfFile20MBHasBeenExceeded = 363
    <Description("Nebyl načten žádný typ dokumentu.")> Info_NoDocumentTypeLoaded = 364
    <Description("Hromadné nahrazení nelze provést protože není načten žádný tiskopis.")> Info_NoReportLoaded_GroupReplaceFailed = 365
    ''' <summary>
    ''' The invalid-character texts name the end value (366) and the start value (367) separately.
    ''' Pick the one for the field that failed.
    ''' </summary>
    <Description("Konečná hodnota číselné řady obsahuje neplatné znaky.")> Info_NumLineFinalValueContainsInvalidChars = 366
    <Description("Počáteční hodnota číselné řady obsahuje neplatné znaky.")> Info_NumLineStartValueContainsInvalidChars = 367
    <Description("Optimalizační model není validní.")> Info_OptimizationModelInvalid = 368
    <Description("Optimalizační model je validní.")> Info_OptimizationModelValid = 369
    <Description("Úhradu nelze zapsat protože nemáte aktivní pokladnu.")> Info_PamentCanNotBeWritten_NoActiveCashDesk = 370
    <Description("Reklamační řád uložen.")> Info_ReclamationConditionsSaved = 371
    <Description("RKSV doklad byl úspěšně vytvořen.")> Info_RKSVDocumentCreated = 372
    <Description("Ve vybrané mzdové skupině je již benefit se stejným názvem.")> Info_SelectedSalaryGroupContainsBenefitWithSameName = 373
    <Description("Číslo služby nebylo nalezeno.")> Info_ServiceCodeNotFound = 374
    <Description("Cílový doklad je uzamčen. Zboží nelze přesunout.")> Info_TargetDocumentLocked_ItemsCanNotBeTransfered = 375
    <Description("Převod neproběhnul v pořádku.")> Info_TransferFailed = 376
    <Description("Převodka nemá žádné položky, které neprošly skladem.")> Info_TransferHasNoOpenedItems = 377
    <Description("Pro porovnani je potřeba mít inicializované obě tabulky.")> InitializeBothListsFirst = 378
    ''' <summary>
    ''' Codes 379 to 382 tell the user to wait for a running task. Code 381 also offers ending the
    ''' current request instead. Process_WaitForPreviousProcess (500) and AnotherOperationInProgress
    ''' (1424) are shorter forms.
    ''' </summary>
    <Description("Probíhá převod zůstatků účtů. Vyčkejte na dokončení této úlohy.")> InProgress_AccountBalanceTransfer = 379
    <Description("Probíhá převod účtů. Vyčkejte na dokončení této úlohy.")> InProgress_AccountTransfer = 380
    <Description("Právě se zpracovává jiný požadavek. Před zahájením dalšího požadavku je potřeba ukončit aktuální nebo počkat na jeho dokončení.")> InProgress_AnotherRequest_CancelPreviousOrWaitForFinish = 381
    <Description("Právě probíhá výpočet. Počkejte na jeho dokončení.")> InProgress_Calculation = 382
    <Description("Předvolby intrastatu nejsou aktuální nebo nejsou vůbec nastaveny. Přesto pokračovat?")> Instrastat_InvalidConfiguration_Continue = 383
    ''' <summary>
    ''' Stock shortage has several texts. This one covers marked items,
    ''' CatalogItem_InsufficientQuantity (1119) covers goods in general, and
    ''' SelectedItem_InsuficientQuantity (1131) covers the selected card. CatalogItem_NoOnStock
    ''' (1120) says the goods are not in stock at all, so it fits a quantity of zero rather than a
    ''' short one.
    ''' </summary>
    <Description("Vyznačené položky nejsou skladem v dostatečném množství.")> InsuficientQuantityOnStock = 384
    <Description("Neplatný certifikát. Zkontrolujte nastavení.")> InvalidCertificate_CheckConfiguration = 385
    <Description("Zadaný formát čísla pobočky (klapka) je neplatný.")> InvalidPBXNodeNumber = 386
    <Description("Obchodní kurz není platný.")> InvalidTradingExRate = 387
    ''' <summary>
    ''' Codes 388 and 389 state conditions for closing an inventory: every location paired, and
    ''' every order in the "Ověřené" (verified) state before phase one ends. Code 390 instead asks
    ''' whether to end phase two despite surplus items that have no unit price.
    ''' </summary>
    <Description("Před ukončením inventury musejí být napárovány všechny pozice.")> Inventory_AllLocationsHaveToBeAssociatedBeforeClosing = 388
    <Description("Před ukončením první fáze musí být všechny příkazy ve stavu 'Ověřené'.")> Inventory_AllOrdersMustBeConfirmedBeforeClosingPhaseOne = 389
    <Description("V inventuře se nacházejí položky (přebytky), které nemají nastavenou jednotkovou cenu.Opravdu chcete ukončit II. fázi inventury?")> Inventory_ContainsItemsWithoutUnitPrice_CancelInventoryPhaseTwo = 390
    <Description("Některá z vybraných inventur již byla zahájena. Nelze měnit uživatele.")> Inventory_StartedAndCanNotChangeUser = 391
    ''' <summary>
    ''' The mask "# ### ##0.00" is literal text. String.Format replaces only brace placeholders,
    ''' so the mask reaches the user unchanged unless a caller replaces this substring with the
    ''' formatted limit itself. Document_InvoiceCashLimitExceeded_LimitAmount carries the same
    ''' message but expects the limit after its final colon.
    ''' </summary>
    <Description("Je překročen maximální limit pro vystavení faktury za hotové.Limit je # ### ##0.00 Fakturu nelze vystavit pokud neupravíte nastavení zákazníka na převodní příkaz.")> InvoiceCashLimitOverload_ReceiptCanNotBeIssued = 392
    <Description("Doplnit jen pro nové katalogové karty?")> IOS_OnlCreateNonExistingCatalogItems = 393
    <Description("Položka nemá vazbu na kartu v systému. Nejprve opravte vazbu na kartu v systému.")> Item_HasNoConnectionToProduct = 394
    <Description("Položka je zpracována skladem. Položku nelze měnit.")> Item_ProcessedInWarehouse_CanNotBeEdited = 395
    <Description("Položku nelze vrátit (již byla vrácena).")> ItemCanNotBeReturned_ItemHasBeenAlreadyReturned = 396
    ''' <summary>
    ''' ItemHasNoConditionalItems (397) and ItemHasNoConditions (398) differ in what is missing:
    ''' dependent items or conditions. RuleDoesNotContainAnyCondition (757) says the same as 398,
    ''' but for a rule.
    ''' </summary>
    <Description("Položka nemá žádné podmíněné položky.")> ItemHasNoConditionalItems = 397
    <Description("Položka nemá žádné podmínky.")> ItemHasNoConditions = 398
    <Description("Takový řádek již v sestavě existuje. Řádky musí být jedinečné.")> Items_AlreadyExists_CantBeAddedAgain = 399
    ''' <summary>
    ''' This text keeps negative items out of a selection. Action_NotAvailableForNegativeItems
    ''' (1121) is the general form for other actions on negative items.
    ''' </summary>
    <Description("Záporné položky nelze přidat do výběru.")> Items_CantAddNegativeItems_ToSelection = 400
    ''' <summary>
    ''' The text reads "only one record must be marked", which fits a selection of two or more. A
    ''' selection of zero reads better as Items_SelectionEmpty (405), and exactly one passes. For
    ''' example, 0 marked gives 405, 1 passes, and 3 give 401.
    ''' </summary>
    <Description("Musí být označen pouze jeden záznam.")> Items_OnlyOneMustBeSelected = 401
    <Description("Nejsou označené žádné objednávky.")> Items_OrderSelectionEmpty = 402
    <Description("Opravdu odebrat skupinu z kopíí původní skupiny? (obě karty ůstanou v systému zachovány beze změny).")> Items_Remove = 403
    <Description("Nejsou označené žádné náhrady.")> Items_ReplacementSelectionEmpty = 404
    <Description("Není vybrána žádná položka.")> Items_SelectionEmpty = 405
    ''' <summary>
    ''' Items_SelectionEmpty_CreateEmptyDocument (406) and Selection_Empty_CreateEmptyDocumentCopy
    ''' (1414) both offer an empty copy of the document. Code 406 first says no item is marked, and
    ''' 1414 asks the question on its own.
    ''' </summary>
    <Description("Není označena žádná položka. Vytvořit prázdnou kopii dokladu?")> Items_SelectionEmpty_CreateEmptyDocument = 406
    <Description("Nelze archivovat neuloženou kartu.")> ItemUnsaved_CanNotBeArchived = 407
    ''' <summary>
    ''' The text warns that item prices are replaced by stock prices for the internal issue and that
    ''' this cannot be undone, then asks whether to continue. A yes answer commits the change.
    ''' </summary>
    <Description("Ceny položek budou pro účely interního výdeje nahrazeny skladovými cenami. Přejete si pokračovat? (Operace není vratná)")> IternalDeliveryNote_PriceChangeToPurschase_Ireversible = 408
    <Description("Nepodařilo se načíst licenční informace. Kontaktuje dodavatele informačního systému.")> Licence_LoadindError_ContactYourProvider = 409
    <Description("V seznamu jsou položky s nulovou korekcí. Takové položky nelze přidat. Odstraňte tyto položky nebo upravte korekci.")> List_ContainsItemsWithZeroCorrection_DeleteItemsFirst = 410
    <Description("Seznam neobsahuje žádná data.")> ListEmpty = 411
    <Description("Nahrát výchozí šablonu XLST?")> LoadDefaultXSLTTemplate = 412
    <Description("Načítání bude přerušeno.")> Loading_WillInterrupt = 413
    <Description("Načtením smažete neuložené změny návrhu. Přesto pokračovat?")> LoadingWillCancelUnsavedChanges_Continue = 414
    ''' <summary>
    ''' LockBranchInSelectedPeriod (415) and LockSelectedPeriod (417) pair with
    ''' Unlock_BranchInSelectedPeriod (787) and Unlock_SelectedPeriod (788). The branch variants
    ''' lock or unlock one branch within the period, and the others the period as a whole.
    ''' </summary>
    <Description("Zamknout středisko ve vybraném období?")> LockBranchInSelectedPeriod = 415
    ''' <summary>
    ''' Three lock labels differ in what they refer to. This one says "locked for editing",
    ''' Record_Locked (875) speaks of a record, and Locked (1436) is a bare state label with no full
    ''' stop.
    ''' </summary>
    <Description("Uzamčeno pro úpravy.")> Locked_ForEditing = 416
    <Description("Zamknout vybrané období?")> LockSelectedPeriod = 417
    <Description("K danému zařízení není přiřazena žádná trasa.")> Logistic_RouteNotAssociatedToDevice = 418
    ''' <summary>
    ''' The same words appear in Export_MainConfigurationNotFound (300), which ends with a full
    ''' stop, while this member has none. ConfigurationNotFound (839) leaves out the word "main".
    ''' </summary>
    <Description("Hlavní konfigurace nenalezena")> MainConfigurationNotFound = 419
    ''' <summary>
    ''' The limits in these MaxLength_* texts are words shown to the user; nothing in this file
    ''' enforces them. When a field limit changes, the text and the number in the member name
    ''' stay as they are. For example, widening the street field to 50 characters still shows
    ''' "38 znaků" through MaxLength_Street_38Chars.
    ''' </summary>
    <Description("Max délka pole pro uložení DIC je 10 znaků.")> MaxLength__VatID_10Chars = 420
    <Description("Max délka pole pro uložení evidenčního čísla poradce je 36 znaků.")> MaxLength_AdvisorEvidenceNumber_36Chars = 421
    <Description("Max délka pole pro uložení tel. čísla sestavující osoby je 14 znaků.")> MaxLength_AssemblyPersonPhone_14Chars = 422
    <Description("Max délka pole pro uložení příjmení sestavující osoby je 36 znaků.")> MaxLength_AssemblyPersonSurname_36Chars = 423
    <Description("Max délka pole pro uložení značky je 80 znaků.")> MaxLength_Brand_80Chars = 424
    <Description("Max délka pole pro uložení ICO je 10 znaků.")> MaxLength_CompanyID_10Chars = 425
    <Description("Max délka pole pro uložení vztahu k právnické osobě je 40 znaků.")> MaxLength_CompanyRelation_40Chars = 426
    ''' <summary>
    ''' This member and MaxLength_CompnyName_36Chars (428) share the stem CompnyName, but the texts
    ''' cover different fields. This one limits a company's name to 255 characters, and 428 speaks
    ''' of a surname ("příjmení") with a limit of 36. Choose by field, not by the shared stem.
    ''' </summary>
    <Description("Max délka pole pro uložení jména právnické osoby jsou 255 znaků.")> MaxLength_CompnyName_255Chars = 427
    <Description("Max délka pole pro uložení příjmení právnické osoby jsou 36 znaků.")> MaxLength_CompnyName_36Chars = 428
    <Description("Max délka pole pro uložení státu je 25 znaků.")> MaxLength_Country_25Chars = 429
    <Description("Max délka pole pro uložení ID datové schránky je 7 znaků.")> MaxLength_IDDataBox_7Chars = 430
    <Description("Max délka pole pro uložení města osoby je 48 znaků.")> MaxLength_PersonCity_48Chars = 431
    <Description("Max délka pole pro uložení jména fyzické osoby je 20 znaků.")> MaxLength_PersonName_20Chars = 432
    ''' <summary>
    ''' The 5 and 7 days exist only in these texts and names, so they have to match the range
    ''' check that selects them.
    ''' </summary>
    <Description("Max délka pole pro uložení tel. čísla je 14 znaků.")> MaxLength_Phone_14Chars = 433
    <Description("Max délka pole pro uložení PSC je 10 znaků.")> MaxLength_PostalCode_10Chars = 434
    <Description("Max délka pole pro uložení kódu zboží je 40 znaků.")> MaxLength_ProductCode_40Chars = 435
    <Description("Max délka pole pro uložení přijmení opravněné osoby je 36 znaků.")> MaxLength_ProperPerson_36Chars = 436
    <Description("Max délka pole pro uložení kódu podepisované osoby jsou 2 znaky.")> MaxLength_SigningPersonCode_2Chars = 437
    <Description("Max délka pole pro uložení jména osoby je 20 znaků.")> MaxLength_SigningPersonName_20Chars = 438
    <Description("Max délka pole pro uložení ulice je 38 znaků.")> MaxLength_Street_38Chars = 439
    <Description("Max délka pole pro uložení přijmení fyzické osoby je 36 znaků.")> MaxLength_Surname_36Chars = 440
    <Description("Max délka pole pro uložení titulu je 10 znaků.")> MaxLength_Title_10Chars = 441
    <Description("Maximalní rozsah je 5 dnů.")> MaxRangeIs5Days = 442
    <Description("Maximální rozsah je 7 dnů.")> MaxRangeIs7Days = 443
    <Description("Sloučení nebylo provedeno protože nebyla zvolena karta partnera ke sloučení.")> Merge_CatalogItemNotSelected_MergeFailed = 444
    ''' <summary>
    ''' Merge_Error (445), Merge_Failed (446) and Merge_Succeded (447) are three merge outcomes.
    ''' Merge_Count (448) reports a partial result in which some cards were merged.
    ''' Merge_CanNotMergeOneItem (1182) and Provide_MoreThanOneItem (622) cover a selection of a
    ''' single card.
    ''' </summary>
    <Description("Při sloučení došlo k chybě")> Merge_Error = 445
    <Description("Sloučení se nazdařilo.")> Merge_Failed = 446
    <Description("Sloučení je dokončeno")> Merge_Succeded = 447
    <Description("Některé karty sloučeny, počet:")> Merge_Count = 448
    <Description("Zprávu se nepodařilo odeslat.")> MessageSendError = 449
    <Description("Dodavatel nepodporuje tuto funkci")> Method_NotSupportedbySupplier = 450
    <Description("Spojení v převodníku dodavatele nenalezeno.")> Minicross_Failed = 451
    <Description("Minicross nenalezen.")> Minicross_NotFound = 452
    <Description("Odstranit všechny označené položky převodníku dodavatele?")> Minicrosses_DeleteAll = 453
    <Description("Název je již použit u jiného přihlášení. Zvolte jiný název.")> Names_NameNotAvailable_SelectAnother = 454
    ''' <summary>
    ''' Navigation_CanNotGoBack (455) and Navigation_CanNotGoForward (456) stop a move at either
    ''' end. ReachedMinimumSupportedValue (1326) and ReachedMaximumSupportedValue (1325) say the
    ''' same for stepping through supported values.
    ''' </summary>
    <Description("Nelze jít zpět.")> Navigation_CanNotGoBack = 455
    <Description("Nelze jít dále.")> Navigation_CanNotGoForward = 456
    <Description("Funkce není podporována")> NotSupported = 457
    <Description("V pořádku.")> OK = 458
    ''' <summary>
    ''' Operation_Finished (459), Operation_NotFinished (460) and Operation_Cancelled (1420) are
    ''' three ways an operation can end. Code 460 says the work is incomplete, which differs from
    ''' 1420, where the operation was cancelled.
    ''' </summary>
    <Description("Operace byla ukončena.")> Operation_Finished = 459
    <Description("Operace není dokončena.")> Operation_NotFinished = 460
    <Description("Tato funkce je dostupná pouze při průběžné inventuře.")> Option_AvailableOnlyInOngoingInventary = 461
    ''' <summary>
    ''' Codes 462 and 463 mirror each other: one option is valid only for basket items, the other
    ''' only for orders. Each text names the other case as the one it refuses.
    ''' </summary>
    <Description("Tato volba je platná pouze u položek košíku. Nelze ji použít v případě objednávky.")> Option_ValidOnlyForBasketItems_NotForOrderItems = 462
    <Description("Tato volba je platná pouze u objednávek. Nelze ji použít v případě položky košíku.")> Option_ValidOnlyForOrderItems_NotForBasketItems = 463
    <Description("Objednávka neobsahuje žádné položky.")> Order_DoesNotContainAnyItems = 464
    ''' <summary>
    ''' Order_HasNotSetAdvancePayment (465) and Order_HasRelationToAdvancePayment (466) are the two
    ''' sides of linking an order to an advance invoice. Either no advance payment is set, or a link
    ''' already exists. RemoveAssociationToAdvanceInvoice (1215) asks before undoing such a link.
    ''' </summary>
    <Description("Objednávka nemá nastavenou platbu předem.")> Order_HasNotSetAdvancePayment = 465
    <Description("Objednávka již má vazbu na zálohovou fakturu.")> Order_HasRelationToAdvancePayment = 466
    <Description("Objednávku se nepodařilo vytvořit.")> Order_InsertFailed = 467
    <Description("Žádné položky k objednání.")> Order_NoItemsToOrder = 468
    <Description("Objednávka není uložena. Uložit objednávku?")> Order_NotSaved_SaveOrder = 469
    <Description("Některé položky zaměněné za jiného dodavatele mají příplatek, nebo jsou sami příplatkem. Zkontrolujte položky a proveďte změnu i u vazeb.")> Order_SomeItemsAreSurchargeOrContainsSurcharge_CheckAllItemsAndCorrectIfNecessary = 470
    <Description("Některé položky objednávky se nepodařilo ověřit. Prosím opravte položky nebo zrušte jejich označení pro odeslání.")> Order_SomeItemsCouldNotBeVerified_CorrectItemsOrRemoveItemsFromSelection = 471
    <Description("Tento dodavatel se objednává přes prostředníka. Dodavatel bude zaměněn za prostředníka.")> Order_SupplierOrderedByBroker_SupplierWillBeChangedToBroker = 472
    ''' <summary>
    ''' The text compares the warehouse's cut-off time with the current time. Once the current time
    ''' is later, the order will not be processed today. With a cut-off of 14:00, an order placed at
    ''' 14:30 gets this question.
    ''' </summary>
    <Description("Limitní čas pro vybraný sklad je nižší než aktuální čas. Objednávka nebude dnes zpracována. Pokračovat?")> Order_TimeLimitForSelectedWarehouseExceeded_OrderWillBeNotProcessedToday_Continue = 473
    <Description("Vytvořit objednávky u dodavatelů?")> Orders_CreateFromSupplier = 474
    <Description("Vytvořit pro vybrané položky objednávku u jiného dodavatele? Na dodavatele budete dotázáni a aktuální objednávky budou označeny jako uzavřené.")> Orders_CreateOrderFormDifferentSupplier_CurrentOrdersWillBeClosed = 475
    <Description("Vytvořit samostatnou objednávku pro každou skupinu?")> Orders_CreateSeparated = 476
    <Description("Opravdu neobjednávat označené položky u dodavatele?")> Orders_DoNotOrderSelectedItemsFormSupplier = 477
    <Description("Slučování je povoleno pouze pro objednávky k dodavateli.")> Orders_MergeAvailableOnlyForSupplierOrders = 478
    <Description("Provést sloučení vybraných objednávek?")> Orders_MergeSelected = 479
    ''' <summary>
    ''' Merging orders has several refusals: a sent order in the selection (480), different
    ''' suppliers (483), different order types (484), and orders that are not supplier orders (478).
    ''' By this text, only orders in the "koncept" (draft) status may be merged.
    ''' </summary>
    <Description("Ve výběru máte již odeslanou objednávku. Pro slučování je nutné vybrat pouze položky se statusem koncept.")> Orders_SentOrderWithinSelection_MergeCanNotBeCompleted = 480
    <Description("Není označen žádný dodavatel ani jiný sklad.")> Orders_SupplierAndWarehouseSelectionEmpty = 481
    ''' <summary>
    ''' The rule stated here is a minimum order quantity and its multiples. With a minimum of 6,
    ''' quantities of 6 and 12 meet it, while 4 and 9 do not.
    ''' </summary>
    <Description("Určité položky objednávky nesplňují podmínku minimálního množství (a jeho násobků) pro objednání. Dané položky nelze objednat.")> Orders_TomeItemsBrakeRuleForOrderQuantity_ItemsCanNotBeOrdered = 482
    <Description("Ve výběru máte více dodavatelů, požadované sloučení objednávek nelze provést.")> Orders_VariousSuppliersWithinSelection_MergeCanNotBeCompleted = 483
    <Description("Ve výběru máte více typů objednávek. Požadované sloučení objednávek nelze provést.")> Orders_VariousTypesWithinSelection_MergeCanNotBeCompleted = 484
    <Description("Druh výdeje byl změněn. Provést přeúčtování výdejky?")> OutcomeTypeChanged_UpdateAccounting = 485
    <Description("Přepsat kartu s uzamčeným nastavením?")> Overwrite_CatalogItemWithLock = 486
    <Description("Přepsat nastavení pro vybranou větev do výchozích hodnot?")> Overwrite_ForCurrentNodeToDefault = 487
    <Description("Počet nově vytvořených úhrad:")> Payments_CountOfNew = 488
    <Description("Doklad je již ve zpracování a nelze ho zahrnout do příkazu k úhradě.")> Payments_DocumentAlreadyInProcess = 489
    <Description("Chyba při mazání původních úhrad. Zkontrolujte oprávnění a zd úhrady nejsou v uzamčeném období.")> Payments_DeleteFailed_CheckAccessAndLocks = 490
    <Description("Nepodařilo se navázat komunikaci s telefonním serverem. Kontaktujte dodavatele systému.")> PBX_CanNotConnectToServer_ContactYourProvider = 491
    <Description("Vytisknout doklad bez měsíční uzávěrky?")> Print_DocumentWithoutMonthlyClosing = 492
    <Description("Žádná data k tisku.")> Print_NoDataToPrint = 493
    <Description("Zahájit tisk?")> Print_StartPrinting = 494
    <Description("Spustit automatické doobjednání z poboček? (změněná nastavení budou uložena)")> Process_AutomatedOrdersFromBranch = 495
    <Description("Přejete si nastavení nejdříve zálohovat?")> Process_BackupConfiguration = 496
    <Description("Přejete si pokladní zásuvku nyní otevřít?")> Process_OpenCashDeskShelf = 497
    ''' <summary>
    ''' The text ends in "Počet výdejek:" (number of issue slips) with no trailing space, so an
    ''' appended count needs a leading space.
    ''' </summary>
    <Description("Přejete si spustit přepočet cen? Počet výdejek:")> Process_PriceRecalculation_DeliveryNotes = 498
    <Description("Tisknout dopravní štítky pro vybrané zásilky?")> Process_PrintingLabelsForSelectedPackages = 499
    <Description("Počkejte na dokončení běžícího procesu.")> Process_WaitForPreviousProcess = 500
    <Description("Přejete si zároveň provést automatickou přípravu realizace (záměnu dodavatelů)?")> ProcessAutomatedPreparation = 501
    <Description("Probíhá kopírování. Opravdu ukončit?")> Processing_CopyInProgress_Cancel = 502
    <Description("Při provádění došlo k chybě.")> Processing_Error = 503
    <Description("Operace není dokončena. Dialog nelze zavřít.")> Processing_InProgress_DialogCanNotBeClosed = 504
    ''' <summary>
    ''' Processing_SyncInProgress_Cancel (505) asks whether to stop a running asynchronous
    ''' operation. Processing_SyncInProgress_CancelSyncFirst (506) tells the user to stop
    ''' synchronisation first. The first is a question, and the second is a refusal.
    ''' </summary>
    <Description("Probíhá asynchroní operace. Opravdu ukončit?")> Processing_SyncInProgress_Cancel = 505
    <Description("Probíhá synchronizace. Nejdříve zastavte synchronizaci.")> Processing_SyncInProgress_CancelSyncFirst = 506
    <Description("Původní a slučovaná karta jsou shodné.")> Product_OriginalAndTargetedAreSame = 507
    <Description("Výroba není potvrzena kompletně. Přejete si provést korekci podle potvrzeného množství?")> Production_NotConfimredeCompletely_WouldYouMakeCorrection = 508
    <Description("Výroba není potvrzena skladem. Dokončení nelze provést.")> Production_NotConfirmedInWarehouse_CanNotClose = 509
    <Description("Výrobní objednávka neexistuje")> Production_OrderDoesNotExist = 510
    <Description("Výrobu nelze provést")> Production_CannotBeDone = 511
    <Description("Přidat vázanou položku (příplatek)?")> Products_AddSurcharge = 512
    <Description("Založení karet dokončeno.")> Products_CreateFinished = 513
    <Description("Filtrování výběru karet je zapnuto.")> Products_Filter = 514
    <Description("Je vyžadováno zadání dodavatele a objednacího čísla. Bez těchto informací není povoleno založení karty skupiny.")> Products_SupplierCodeAndSupplierMustBeProvided_OtherwiseCardCanNotBeCreated = 515
    <Description("Druh dokladu je povinný.")> Provde_DocumentType = 516
    ''' <summary>
    ''' The text allows at most 25 brands: 25 chosen passes and 26 gets this text. The number exists
    ''' only in the wording.
    ''' </summary>
    <Description("Zvolte maximálně 25 výrobců.")> Provide_25BrandsAtMaximum = 517
    <Description("Zvolte stranu pro nahrazení.")> Provide_AccountingSideToReplace = 518
    <Description("Zadejte název účtu.")> Provide_AccountName = 519
    <Description("Zvolte akci k provedení.")> Provide_ActionToProcess = 520
    <Description("Vyplňte všechna potřebná pole")> Provide_AllFields = 521
    <Description("Je potřeba vyplnit všechny údaje.")> Provide_AllInformations = 522
    <Description("Zadejte přidělené ID.")> Provide_AssociatedID = 523
    <Description("Zvolte nejméně jeden sloupec.")> Provide_AtLeastOneColumn = 524
    <Description("V případě, že je zvoleno odeslání emailem, je nutné vložit minimálně jedno výchozí email upozornění.")> Provide_AtLeastOneEmailNotification = 525
    <Description("Pro tisk musí seznam obsahovat alespoň jednu položku.")> Provide_AtLeastOneItemForPrinting = 526
    <Description("Pro kopírování jednotlivých položek je nutné mít vybranou položku ze seznamu.")> Provide_AtLeastOneSelectedItem = 527
    <Description("V případě, že je zvoleno odeslání SMS, je nutné vložit minimálně jedno výchozí SMS upozornění.")> Provide_AtLeastOneSMSNotification = 528
    <Description("Před uložením je nutné mít zadaný překlad minimálně do jednoho jazyka.")> Provide_AtLeastOneTranslationToAnotherLanguage = 529
    <Description("Zvolte formát přílohy.")> Provide_AttachmentFormat = 530
    ''' <summary>
    ''' These three texts list required fields separated only by spaces, with no commas. Code 531
    ''' lists the description, the source attribute and the target attribute. Code 532 adds the
    ''' target value, and 533 adds both the source value and the target value. Choose the text whose
    ''' list matches the fields the check requires.
    ''' </summary>
    <Description("Je pořeba nastavit povinné položky: Popis podmínky Zdrojový atribut Cílový atribut")> Provide_Attribut_SourceAndDestination = 531
    <Description("Je pořeba nastavit povinné položky: Popis podmínky Zdrojový atribut Cílový atribut Cílová hodnota")> Provide_Attribut_SourceAndDestination_TargetValue = 532
    <Description("Je pořeba nastavit povinné položky: Popis podmínky Zdrojový atribut Zdrojová hodnota Cílový atribut Cílová hodnota")> Provide_Attribut_SourceValue_TargetValue = 533
    <Description("Zvolte výrobce.")> Provide_BrandsOrGroups = 534
    <Description("Zvolte středisko.")> Provide_Branch = 535
    ''' <summary>
    ''' The text ends in a full stop followed by a space, and that space is part of the stored
    ''' Description.
    ''' </summary>
    <Description("Přidělené ID provozovny musí být číselná hodnota. ")> Provide_BranchIDMustBeValidNumericValue = 536
    <Description("Zadejte název střediska.")> Provide_BranchName = 537
    <Description("Zadejte číslo střediska.")> Provide_BranchNo = 538
    <Description("Zadejte název pokladny.")> Provide_CashDeskName = 539
    <Description("Zvolte typ operace fiskálního modulu.")> Provide_CashRegisterOperationType = 540
    <Description("Zadejte katalogovu kartu.")> Provide_CatalogItem = 541
    <Description("Katalogové číslo je povinné.")> Provide_CatalogItemCode = 542
    <Description("Zvolte typ katalogu.")> Provide_CatalogType = 543
    <Description("Zadejte heslo certifikátu.")> Provide_CertificatePassword = 544
    <Description("Není zadán kód.")> Provide_Code = 545
    <Description("Zvolte sloupec pro aplikaci vzhledu.")> Provide_ColumnForLayoutApplication = 546
    ''' <summary>
    ''' Provide_ColumnWithBrand (547) and Provide_ColumnWithBarCode (548) carry the same text, which
    ''' asks for the barcode column. Showing 547 therefore asks the user for a barcode column.
    ''' </summary>
    <Description("Zvolte sloupec s čárovým kódem.")> Provide_ColumnWithBrand = 547
    <Description("Zvolte sloupec s čárovým kódem.")> Provide_ColumnWithBarCode = 548
    <Description("Zvolte sloupec s katalogovým číslem.")> Provide_ColumnWithCatalogItem = 549
    <Description("Zvolte sloupec s informací o vracení.")> Provide_ColumnWithReturnInfo = 550
    <Description("Zvolte sloupec s kategorií.")> Provide_ColumnWithCategory = 551
    <Description("Vyberte sloupec s číslem celní skupiny.")> Provide_ColumnWithCustomsGroupCode = 552
    <Description("Zvolte sloupec s datem.")> Provide_ColumnWithDate = 553
    <Description("Vyberte sloupec s celkovou sumou dokladu.")> Provide_ColumnWithDocumentTotalAmount = 554
    <Description("Zvolte sloupec s cizí měnou.")> Provide_ColumnWithForeignCurrency = 555
    <Description("Pro import je nutné vybrat sloupec skupina.")> Provide_ColumnWithGroupName = 556
    <Description("Zvolte sloupec s GTU kódem.")> Provide_ColumnWithGTUCode = 557
    <Description("Zadejte slupec s příznakem.")> Provide_ColumnWithMark = 558
    <Description("Zvolte sloupec s OE číslem.")> Provide_ColumnWithOENumber = 559
    <Description("Zvolte sloupec s výrobcem OE čísla.")> Provide_ColumnWithOENumberBrand = 560
    <Description("Zvolte sloupec s úhradou.")> Provide_ColumnWithPayment = 561
    <Description("Zvolte sloupec s řazením.")> Provide_ColumnWithSortOrder = 562
    <Description("Zvolte sloupec s výrobcem objednacího čísla.")> Provide_ColumnWithSupplierBrand = 563
    <Description("Zvolte sloupec s objednacím číslem.")> Provide_ColumnWithSupplierCode = 564
    <Description("Zvolte sloupec s prefixem objednacího čísla.")> Provide_ColumnWithSupplierPrefix = 565
    <Description("Zvolte sloupec s překladem.")> Provide_ColumnWithTranslation = 566
    <Description("Zvolte sloupec s URL adresou.")> Provide_ColumnWithURL = 567
    <Description("Zvolte sloupec s variabilním symbolem.")> Provide_ColumnWithVariableSymbol = 568
    <Description("Zvolte sloupec s vozidly.")> Provide_ColumnWithVehicle = 569
    ''' <summary>
    ''' The column texts for quantities and unit abbreviations end in a digit with no space
    ''' ("množstvím1", "jednotky1"). The digits 1 and 2 match the member pairs 570/571 and 572/573.
    ''' </summary>
    <Description("Zvolte sloupec s množstvím1.")> Provide_ColumnWithQuantity1 = 570
    <Description("Zvolte sloupec s množstvím2.")> Provide_ColumnWithQuantity2 = 571
    <Description("Zvolte sloupec se zkratkou jednotky1.")> Provide_ColumnWithShortcutUnit1 = 572
    <Description("Zvolte sloupec se zkratkou jednotky2.")> Provide_ColumnWithShortcutUnit2 = 573
    <Description("Zvolte sloupec s modelem vozidla.")> Provide_ColumnWithVehicleModel = 574
    ''' <summary>
    ''' Three format texts differ in the identifier they ask for. Codes 575 and 577 ask for the
    ''' company ID ("IČ"), and 576 for the company ID or the tax ID ("DIČ"). Code 731 asks for the
    ''' tax ID alone.
    ''' </summary>
    <Description("Pro ověření systémem ARES je nutné zadat IČ ve správném formátu.")> Provide_CompanyIDInProperFormatForARESCheck = 575
    <Description("Pro ověření systémem GUS je nutné zadat IČ nebo DIČ ve správném formátu.")> Provide_CompanyIDInProperFormatForGUSCheck = 576
    <Description("Pro ověření systémem ZRSR je nutné zadat IČ ve správném formátu.")> Provide_CompanyIDInProperFormatForZRSRCheck = 577
    <Description("Nastavte kontaktní centrum.")> Provide_ContactCenter = 578
    <Description("Zvolte souřadnice uživatelského bodu.")> Provide_CoordinatesForUserDefinedPoint = 579
    <Description("Zadejte stát.")> Provide_Country = 580
    <Description("Pro uložení je potřeba zvolit zemi.")> Provide_CountryForSavingUserDefinedPoint = 581
    <Description("Zadejte uživatelské jméno a heslo.")> Provide_Credentials = 582
    <Description("Pokud je aktivní E-Tresor, je nutné zadat přihlašovací údaje.")> Provide_CredentialsForActiveETresor = 583
    <Description("Měna je povinná.")> Provide_Currency = 584
    <Description("Zvolte zákazníka.")> Provide_Customer = 585
    <Description("Zadejte název uživatelského bodu.")> Provide_CustomPointName = 586
    <Description("Není zvoleno období pro stanovení kurzu.")> Provide_DateRangeForExchangeRate = 587
    <Description("Zadejte název výchozí podkladny.")> Provide_DefaulCashDeskName = 588
    <Description("Není zadáno číslo dodacího listu.")> Provide_DeliveryNoteCode = 589
    <Description("Zadejte popis účelu vkladu.")> Provide_DepositPurpose = 590
    <Description("Zvolte složku pro uložení.")> Provide_DestinationFolder = 591
    <Description("Není zadána sleva.")> Provide_Discount = 592
    <Description("Číslo dokladu je povinné.")> Provide_DocumentNumber = 593
    <Description("Zvolte doklady ke stornování.")> Provide_DocumentsToCancel = 594
    <Description("Zadejte typ dokumentu !")> Provide_DocumentType = 595
    <Description("Není zadáno číslo hrazeného dokladu")> Provide_eKasaDocumentNumber = 596
    <Description("Text emailu je povinný")> Provide_EmailContent = 597
    <Description("Předmět emailu je povinný")> Provide_EmailSubject = 598
    <Description("Zvolte externí katalog.")> Provide_ExtarnalCatalog = 599
    <Description("Zadejte název rozšířeného přihlášení.")> Provide_ExtendedLoginName = 600
    ''' <summary>
    ''' Provide_FileOrFileIsEmpty covers both a missing file and an empty one. Provide_FileToImport
    ''' (602) and Provide_ImportFile (608) cover only a missing file. File_IsEmpty (1106) and
    ''' Import_InputFileEmpty (1451) cover only an empty one.
    ''' </summary>
    <Description("Není zvolen soubor k importu nebo je prázdný.")> Provide_FileOrFileIsEmpty = 601
    <Description("Zvolte soubor k importu.")> Provide_FileToImport = 602
    <Description("Zadejte cenu 1.")> Provide_FirstPurchasePrice = 603
    <Description("Zadejte název složky.")> Provide_FolderName = 604
    <Description("Název skupiny je povinný.")> Provide_GroupName = 605
    <Description("Obrázek není nastaven.")> Provide_Image = 606
    <Description("Zadejte URL obrázku.")> Provide_ImageURL = 607
    <Description("Není vybrán soubor k importu.")> Provide_ImportFile = 608
    <Description("Zadejte datum vystavení.")> Provide_IssueDate = 609
    <Description("Pro kopírování je nutné mít vybranou položku ze seznamu která chybí ve skupině do které se kopíruje.")> Provide_ItemFromListThatIsNotPresentInTargetGroup = 610
    <Description("Není vyplněn text položky.")> Provide_ItemText = 611
    <Description("Označte položky licencí, do kterých mají být přidáni (ve kterých mají být upraveni) přijemci provizí.")> Provide_LicenceItemsSelection_ToAddOrModifyCommissionRecipients = 612
    <Description("Načtěte certifikační data.")> Provide_LoadCertificationData = 613
    <Description("Zadejte pozici")> Provide_Location = 614
    <Description("Proveďte nastavení typu pozičního systému v globálním nastavení.")> Provide_LocationSystemType_AvailableInGlobalConfiguration = 615
    <Description("Zadejte uživatelské jméno.")> Provide_Login = 616
    <Description("Zadejte výrobce.")> Provide_Manufacturer = 617
    <Description("Vyberte bod z mapy pro určení souřadnic.")> Provide_MapPointForCoordinates = 618
    <Description("Není vyplněn přemaskovaný výrobce.")> Provide_MaskedManufacturer = 619
    ''' <summary>
    ''' The text asks for both a minimum and a maximum, while Provide_Minimum (621) asks for the
    ''' minimum alone.
    ''' </summary>
    <Description("Zadejte minimum a maximum.")> Provide_MinimumOrMaximum = 620
    <Description("Zadejte minimum.")> Provide_Minimum = 621
    <Description("Je potřeba označit více než jednu položku pro sloučení.")> Provide_MoreThanOneItem = 622
    <Description("Je potřeba označit více než jednu objednávku stejného dodavatele.")> Provide_MoreThanOneOrderFromSameSupplier = 623
    <Description("Zadejte název.")> Provide_Name = 624
    <Description("Není zadán nový účet.")> Provide_NewAccount = 625
    <Description("Není zadána nová značka.")> Provide_NewBrand = 626
    <Description("Není zadán nový kurz.")> Provide_NewEchangeRate = 627
    <Description("Zadejte SPZ vozidla.")> Provide_NumberPlateCode = 628
    <Description("Zadejte čísla.")> Provide_Numbers = 629
    <Description("Zvolte číselnou řadu.")> Provide_NumLine = 630
    <Description("Chyba výběru číselné řady: ")> NumLine_SelectionError = 631
    <Description("Zadejte konečnou hodnotu číselné řady.")> Provide_NumLineEndValue = 632
    <Description("Zadejte název číselné řady.")> Provide_NumLineName = 633
    <Description("Zadejte počáteční hodnotu číselné řady.")> Provide_NumLineStartValue = 634
    <Description("Není zadáno OE číslo.")> Provide_OENumber = 635
    <Description("Není zadáno OE číslo a vozidlo.")> Provide_OENumberAndVehicle = 636
    <Description("Pro editaci OE čísla je nutné mít vybrane příslušné OE číslo se seznamu.")> Provide_OENumberFromList = 637
    ''' <summary>
    ''' The text requires exactly one marked item ("právě jedna"). Both 0 and 2 marked items get
    ''' this text, and 1 passes.
    ''' </summary>
    <Description("Pro sloučení musí být označena právě jedna položka.")> Provide_OneCatalogItemToMerge = 638
    <Description("Je potřeba označit položky pouze jednoho dodavatele.")> Provide_OneSupplierItems = 639
    ''' <summary>
    ''' Once the brand filter is on, the text asks for at least one brand. With the filter on,
    ''' choosing no brand gets this text, and choosing one or more passes.
    ''' </summary>
    <Description("Pokud je vybrán filtr podle značek, je nezbytné zvolit nejméně jednu značku.")> Provide_OnlyOneBrand = 640
    <Description("Nelze vybrat více větví.")> Provide_OnlyOneNode = 641
    <Description("Zadejte operátor pro podmínku.")> Provide_OperatorForEachCondition = 642
    <Description("Zvolte optimalizační model.")> Provide_OptimizationModel = 643
    <Description("Je potřeba objednávky stejného střediska.")> Provide_OrdersFromOneBranchOnly = 644
    <Description("Zvolte objednávky dodavatele k vytvoření rozdílové objednávky.")> Provide_OrdersFromSupplier = 645
    <Description("Není zadán původní účet.")> Provide_OriginalAccount = 646
    <Description("Není zadána původní značka.")> Provide_OriginalBrand = 647
    <Description("Není vyplněn původní výrobce.")> Provide_OriginalManufacturer = 648
    <Description("Zadejte výstupní soubor.")> Provide_OutpuFile = 649
    <Description("Zvolte partnera.")> Provide_Partner = 650
    <Description("Zadejte heslo.")> Provide_Password = 651
    <Description("Zadejte popis účelu úhrady.")> Provide_PaymentPurpose = 652
    <Description("Zadejte jméno osoby.")> Provide_PersonName = 653
    <Description("Adresu bodu nelze lokalizovat. Zadejte adresu kontaktu a akci opakujte.")> Provide_PointCanNotBeLocalized_PartnerAddress_RepeatAction = 654
    <Description("Není vyplněn název bodu (skupiny).")> Provide_PointName_GroupName = 655
    <Description("Cena je povinná.")> Provide_Price = 656
    <Description("Zvolte cenovou hladinu.")> Provide_PriceLevel = 657
    <Description("Zvolte tiskopis.")> Provide_PrintReport = 658
    <Description("ID Tiskopisu musí být zadáno.")> Provide_PrintReportID = 659
    <Description("Zvolte cílový tiskový server.")> Provide_PrintServer = 660
    <Description("Zvolte prioritu.")> Provide_Priority = 661
    <Description("Zadejte název profilu.")> Provide_ProfileName = 662
    ''' <summary>
    ''' ProfileName_AlreadyExists (663) is the short form. EDI_Profile_Already_Exist (1523) says the
    ''' same for an EDI profile and asks for another name.
    ''' </summary>
    <Description("Profil již existuje.")> ProfileName_AlreadyExists = 663
    <Description("Není zadán název projektu.")> Provide_ProjectName = 664
    ''' <summary>
    ''' The required multiple is appended after the colon. With a multiple of 4, quantity 8
    ''' passes and 10 gets this text.
    ''' </summary>
    <Description("Název akce je povinný údaj.")> Provide_PromotinName = 665
    ''' <summary>
    ''' The maximum is appended after the colon. A quantity equal to the maximum is allowed, as
    ''' the name's LowerOrEqual states.
    ''' </summary>
    <Description("Zadejte správné množství.")> Provide_ProperQuantity = 666
    <Description("Není zadán název vlastnosti.")> Provide_PropertyName = 667
    <Description("Zadejte nákupní (skladovou) cenu.")> Provide_PurchaseOrStockPrice = 668
    <Description("Zadejte nákupní cenu.")> Provide_PurchasePrice = 669
    <Description("Nelze automaticky vypočítat maloobchodní cenu skupiny pokud není zadána nákupní/referenční cena.")> Provide_PurchasePrice_OtherwiseCalculationCanNotBeProcessed = 670
    <Description("Zadejte množství.")> Provide_Quantity = 671
    ''' <summary>
    ''' Provide_Quantity_GreaterThanZero (672) states the rule, and Provide_QuantityGreaterThanZero
    ''' (673) asks for a value. Both require a quantity strictly above zero, so 0 gets the message
    ''' and 0.5 does not.
    ''' </summary>
    <Description("Množství musí být větší než nula.")> Provide_Quantity_GreaterThanZero = 672
    <Description("Zadejte množství větší než nula.")> Provide_QuantityGreaterThanZero = 673
    <Description("Požadované množství k odeslání musí být násobkem čísla:")> Provide_QuantityMultiplicableBy = 674
    <Description("Maximální množství je:")> Provide_QuantityLowerOrEqualThan = 675
    <Description("Zadejte text zprávy.")> Provide_RemainderContent = 676
    <Description("Zadejte předmět zprávy.")> Provide_RemainderSubject = 677
    <Description("Pro zobrazení náhledu je nutné označit požadovanou fakturu v seznamu.")> Provide_RequiredInvoiceInListForPreview = 678
    <Description("Zadejte požadované množství.")> Provide_RequiredQuantity = 679
    <Description("Není nestavena MOC cena. Bez MOC ceny nelze nastavit cenovou hladinu. Přejete si nastavit MOC cenu?")> Provide_RetailPrice_WithoutRetailPriceCanConfigurePriceInLevel_Continue = 680
    <Description("Zadejte název pravidla.")> Provide_RuleName = 681
    <Description("Není zadán hledaný text.")> Provide_SearchText = 682
    <Description("Není zadána prodejní cena.")> Provide_SellPrice = 683
    <Description("Zvolte odesilatele.")> Provide_Sender = 684
    <Description("Zadejte SEO název článku.")> Provide_SEOArticleName = 685
    <Description("Zadejte seriový port.")> Provide_SerialPort = 686
    <Description("Zvolte kartu služby.")> Provide_ServiceItem = 687
    <Description("Zadejte kartu služby.")> Provide_ServiceItemCode = 688
    ''' <summary>
    ''' Notification checks come at two levels. Codes 525 and 528 ask for at least one email or SMS
    ''' notification, while 689 and 690 ask for one of them to be marked as the default. With two
    ''' email notifications and none marked as default, 689 applies.
    ''' </summary>
    <Description("V případě, že je zvoleno odeslání emailem, je nutné mít jednu z emailových notifikací označenou jako výchozí.")> Provide_SetOneEmailConfigurationAsDefault = 689
    <Description("V případě, že je zvoleno odeslání pomocí SMS, je nutné mít jednu z SMS notifikací označenou jako výchozí.")> Provide_SetOneSMSConfigurationAsDefault = 690
    <Description("SMTP server je povinný údaj.")> Provide_SMTPServer = 691
    <Description("Zadejte název řešení.")> Provide_SolutionName = 692
    <Description("Zadejte pořadí.")> Provide_SortOrder = 693
    <Description("Není vyplněn zdroj.")> Provide_Source = 694
    <Description("Zvolte zdrojovou a cílovou složku")> Provide_SourceAndDestinationFolder = 695
    <Description("Nelze přesouvat položky pokud není vybraná zdrojová složka.")> Provide_SourceFolder_OtherwiseItemsCanNotBeMoved = 696
    <Description("Zvolte zdrojovou pozici pro spárování.")> Provide_SourceLocationFirst = 697
    <Description("Zvolte speciální skupinu nebo vyberte z existujících priorit.")> Provide_SpecialGroupOrPriority = 698
    <Description("Není zadáno počáteční datum.")> Provide_StartDate = 699
    <Description("Zadejte skladovou kartu.")> Provide_StockCard = 700
    <Description("Zadejte skladovou kartu ke sloučení.")> Provide_StockCardToMerge = 701
    <Description("Zvolte dodavatele.")> Provide_Supplier = 702
    ''' <summary>
    ''' The target must be strictly higher than the starting amount, so equal amounts get this
    ''' text.
    ''' </summary>
    <Description("Zadejte objednací číslo.")> Provide_SupplierCode = 703
    <Description("Zadejte zkratku dodavatele.")> Provide_SupplierShortcut = 704
    ''' <summary>
    ''' A bound item ("vázaná položka") needs its item (706), its name (707) and its price (708).
    ''' Provide_Surcharge asks for the surcharge value itself.
    ''' </summary>
    <Description("Zadejte příplatek.")> Provide_Surcharge = 705
    <Description("Vázaná položky musí být nastavena.")> Provide_SurchargeItem = 706
    <Description("Název vázané položky musí být nastaven.")> Provide_SurchargeName = 707
    <Description("Cena vázaného produktu musí být nastavena.")> Provide_SurchargePrice = 708
    <Description("Zadejte příjmení osoby.")> Provide_Surname = 709
    <Description("Zvolte databázi nebo tabulku z importovaného souboru.")> Provide_TableToImport = 710
    <Description("Zadejte cílovou částku.")> Provide_TargetAmount = 711
    <Description("Cílová částka musí být vyšší než částka od.")> Provide_TargetAmountMustBeHigherThanStartAmount = 712
    <Description("Není vyplněn název šablony.")> Provide_TemplateName = 713
    <Description("Zadejte text.")> Provide_Text = 714
    <Description("Zvolte sklad pro převod.")> Provide_TransferWarehouse = 715
    ''' <summary>
    ''' Translation input checks are split across several texts: the key (716), the translation
    ''' language (717), a language in general (718) and the translation mode (719).
    ''' </summary>
    <Description("Je potřeba zadat klíč překladu.")> Provide_TranslationKey = 716
    <Description("Zvolte jazyk překladu.")> Provide_TranslationLanguage = 717
    <Description("Zvolte jazyk.")> Provide_Language = 718
    <Description("Zvolte režim překladů.")> Provide_TranslationMode = 719
    <Description("Zvolte uživatele.")> Provide_User = 720
    <Description("Zadejte URL adresu.")> Provide_URL = 721
    <Description("Zadejte název obce uživatelského bodu.")> Provide_UserDefinedPoint_District = 722
    <Description("Zvolte uživatele pro virtuální pokladnu.")> Provide_UserForVirtualCashDesk = 723
    <Description("Vyberte platné konto s certifikátem.")> Provide_ValidAccountWithCertificate = 724
    <Description("Nelze zadat stejné číslo dodacího listu od stejného dodavatele.")> Provide_ValidAndUniqueDeliveryNoteNumberForGivenSupplier = 725
    <Description("Před uložením obrázku prosím ověřte URL adresu obrázku tlačítkem načíst.")> Provide_ValidateImageURLBeforeSaving = 726
    <Description("Zvolte providlo pro výpočet referenční ceny.")> Provide_ValidRCRule = 727
    <Description("Zadejte hodnotu.")> Provide_Value = 728
    <Description("Zadejte hodnotu pro podmínku.")> Provide_ValueForEachCondition = 729
    <Description("Není zadána částka ani procento pro rozpuštění nákladů.")> Provide_ValueOrPercentage = 730
    <Description("Pro ověření systémem VIES je nutné zadat DIČ ve správném formátu.")> Provide_VATIDInProperFormatForVIESCheck = 731
    <Description("Není vybráno vozidlo.")> Provide_Vehicle = 732
    <Description("Není vybráno vozidlo pro dané zařízení.")> Provide_VehicleForGivenDevice = 733
    <Description("Zadejte název virtuální pokladny.")> Provide_VirtualCashDeskName = 734
    <Description("Zvolte sklad.")> Provide_Warehouse = 735
    <Description("Není nastaven sklad pro automatizaci. Chcete pokračovat?")> Provide_WarehouseForAutomation_Continue = 736
    <Description("Není nastaven sklad pro příjem zboží. Položku nelze zapsat na sklad.")> Provide_WarehouseForStoreGoods = 737
    <Description("Zadejte popis účelu výběru.")> Provide_WithdrawalPurpose = 738
    <Description("Zadejte jméno pracovní stanice.")> Provide_WorkingStationName = 739
    ''' <summary>
    ''' This is a bare confirmation to quit. Processing_CopyInProgress_Cancel (502) asks the same
    ''' while copying is running.
    ''' </summary>
    <Description("Opravdu ukončit?")> Quit = 740
    ''' <summary>
    ''' This text carries the same literal mask as
    ''' InvoiceCashLimitOverload_ReceiptCanNotBeIssued.
    ''' Document_ReceiptCashLimitExceeded_LimitAmount is the variant that ends in a colon, for
    ''' an appended limit.
    ''' </summary>
    <Description("Je překročen maximální limit pro vystavení paragonu.Limit je # ### ##0.00 Paragon nelze vystavit.")> ReceiptCashLimitOverload_ReceiptCanNotBeIssued = 741
    <Description("Příjemka neexistuje.")> ReceivedDeliveryNoteNotExits = 742
    <Description("Záznam neexistuje.")> Record_DoesNotExists = 743
    <Description("Provést registraci vybrané pokladny v systému E-Tresor?")> RegisterSelectedCashDesks = 744
    <Description("Opravdu chcete zrušit příznak vychystání u těchto položek?")> Remove_MarkAsPreparedFroGivenItems = 745
    ''' <summary>
    ''' "Nahrazené záznamy:" (replaced records) ends at the colon with no space, so an appended
    ''' count needs its own leading space.
    ''' </summary>
    <Description("Nahrazené záznamy:")> ReplacedItems = 746
    <Description("V protokolu se nachází položky k naskladnění s nulovou cenou.")> Report_ContainsItemsWithoutPrice = 747
    <Description("Obnovit nastavení pro všechny výrobce v této skupině?")> Restore_ConfigurationOfAllBrandsWithinGroup = 748
    <Description("Obnovit nastavení pro označené výrobce v této skupině?")> Restore_ConfigurationOfSelectedBrandsWithinGroup = 749
    <Description("Obnovit původní nastavení vybrané cenové skupiny?")> Restore_DefaultPriceLevelConfiguration = 750
    <Description("Zrušit uložená nastavení?")> Restore_SavedConfiguration = 751
    ''' <summary>
    ''' The text asks the user to narrow the date range because there are too many results. It names
    ''' no threshold, so the limit comes from the check that shows it.
    ''' </summary>
    <Description("Příliš mnoho výsledků, upravte prosím rozsah data.")> Results_ToMenyItems_ModifyDateRange = 752
    <Description("Tento výsledek pratí pro zvolený typ objednávky.")> ResultValidForSelectedOrderType = 753
    <Description("Pro žádnou z označených položek nelze vystavit zpětný list.")> Returns_ForNoneOfSlectedItemsCanNotBeIssuedReturnNote = 754
    <Description("Zpětný list nebyl vytvořen.")> Returns_NotCreated = 755
    <Description("Obrátit preferenci označených minikrosů?")> Reverse_SelectedMinicrossPrefference = 756
    <Description("Pravidlo neobsahuje žádnou podmínku.")> RuleDoesNotContainAnyCondition = 757
    <Description("Uložit jako výchozí nastavení pro danou větev?")> Save_DefaultConfigurationForGivenNode = 758
    <Description("Uloženo.")> Save_Succeeded = 759
    <Description("Uložit provedené změny?")> SaveChanges = 760
    <Description("Při ukládání návrhu musí být vypnuto seskupení. Přejete si vypnout seskupení?")> Saving_GroupModeMustBeSwitchedOffDuringSave_SwitchItOff = 761
    ''' <summary>
    ''' Select_OneMonthAtLeast (762) and Items_SelectOneMonthAtLeast (1047) both ask for at least
    ''' one month and differ only in the verb ("Označte" versus "Zvolte"). The year pair, 763 and
    ''' 1048, works the same way.
    ''' </summary>
    <Description("Označte nejméně jeden měsíc.")> Select_OneMonthAtLeast = 762
    <Description("Označte nejméně jeden rok.")> Select_OneYearAtLeast = 763
    ''' <summary>
    ''' The rule stated here is that delivered plus picked plus cancelled quantity must not
    ''' exceed the ordered quantity. For example, ordered 10, delivered 6 and cancelled 3 leaves
    ''' 1 for picking; picking 2 gives a sum of 11 and triggers this message.
    ''' Validation_SumOfDeliveredAndCanceledCanNotBeGreaterThanOrdered_DoCorrection states the
    ''' same rule without the picked quantity and offers a correction.
    ''' </summary>
    <Description("Označená větev obsahuje podvětve které budou také odstraněny. Pokračovat v odstraňování?")> Selected_NodeContainsSubnodes_RealyDeleteSelectedNode = 764
    <Description("Pro zvolený rozsah nejsou k dispozici žádná data.")> Selected_WithinSpecifiedRangeNoDataAvailable = 765
    ''' <summary>
    ''' "Označené záznamy" is a label with no full stop, unlike the message texts around it.
    ''' </summary>
    <Description("Označené záznamy")> SelectedItems = 766
    <Description("Označené položky musí být od stejného dodavatele.")> Selection_ItemSupplierMustBeTheSame = 767
    <Description("Nepodařilo se otevřít seriový port.")> SerialPort_OpenFailed = 768
    <Description("Manuální spuštění fakturace licencí může provést pouze správce.")> Scheduller_ManualyExecutableOnlyByAdministrator = 769
    ''' <summary>
    ''' "přeskočeno" (skipped) starts in lower case and has no full stop, so it reads as a status
    ''' word next to an item rather than as a sentence.
    ''' </summary>
    <Description("přeskočeno")> Skipped = 770
    <Description("Vybraná speciální skupina byla přiřazena k existující dočasné priorizaci partnera. Bude ostraněna i daná priorizace. Pokračovat?")> SpecialGroupAssociatedToTemporaryPartnerPriorization_Continue = 771
    <Description("Taková podskupina již existuje.")> SubGroup_AlreadyExists = 772
    <Description("Součet dodaného, vychystávaného a zrušeného množství nemůže být větší než množství objednané.")> Sum_DeliveredAndReleasedAndCancelledQuantityCanNotExceedOrderedQuaintity = 773
    <Description("Změna dodavatele je provedena.")> Suppliers_Changed = 774
    <Description("Založení příplatků dokončeno.")> Surcharges_CreateFinished = 775
    <Description("Založit příplatky z označených položek?")> Surcharges_CreateFromSelectedItems = 776
    <Description("Čárové kódy, založené při synchronizaci, budou pouze archivovány.")> Sync_BarCodesWillBeArchived = 777
    <Description("Není přiřazen odběratel. Chcete nejdříve přiřadit odběratel?")> Sync_CustomerNotSet_AttachCustomerFirst = 778
    <Description("Není přiřazen dodavatel. Chcete nejdříve přiřadit dodavatele?")> Sync_SupplierNotSet_AttachSupplierFirst = 779
    <Description("Z důvodu velikosti audio nahrávek je emailem umožněno odeslat pouze jednu audio nahrávku. Vyberte pouze jeden záznam.")> System_AllowsSendOnlyOneVoiceRecordPerEmail = 780
    <Description("Obchodní podmínky uloženy.")> TradingTermsSaved = 781
    <Description("Převod je dokončen.")> Transfer_Completed = 782
    <Description("Převod neexistuje.")> Transfer_DoesNotExists = 783
    <Description("Uložit překlady?")> Translations_Save = 784
    <Description("Odpověď serveru DPD: žádná data k tisku.")> Transport_DPDServerRespondNoDataToPrint = 785
    <Description("Pro tuto dopravu je již číselná řada pro vybranou destinaci nastavena.")> Transport_NumLineForDestinationConfigured = 786
    <Description("Odemknout středisko ve vybraném období?")> Unlock_BranchInSelectedPeriod = 787
    <Description("Odemknout vybrané období?")> Unlock_SelectedPeriod = 788
    <Description("Provést změnu účtu u pokladny která se již používá?")> Update_AccountForActiveCashDesk = 789
    <Description("Aktivovat vybrané licence?")> Update_ActivateSelectedLicences = 790
    <Description("Aktivovat všechny karty tohoto dodavatele?")> Update_AllSupplierIems = 791
    <Description("Provést aktualizaci?")> Update_Continue = 792
    <Description("Aktualizovat z karty partnera?")> Update_FromPartnerCard = 793
    <Description("Dopsat informace o vracení pro všechny dodavatele?")> Update_ReturnInfoTextForAllSuppliers = 794
    <Description("Nastavit označené položky jako zrušené?")> Update_SelectedItemsAsCancelled = 795
    <Description("Nastavit označené položky jako vyřízené?")> Update_SelectedItemsAsFinished = 796
    <Description("Aktualizace může trvat velmi dlouho. Pokračovat v aktualizaci?")> Update_TakesLongTime_ContinueUpdating = 797
    <Description("Odkaz na URL adresu není nastaven.")> URL_LinkNotSet = 798
    <Description("Uživatel nemá aktivní rozšířená oprávnění. Zapnout nyní?")> UserHasInactiveExtendedAccess_EnableNow = 799
    ''' <summary>
    ''' The text refuses the login because the number of users working at the same time is over the
    ''' limit. It names no number, so the limit comes from the check that shows it.
    ''' </summary>
    <Description("Přihlášení není možné. Byl překročen maximální počet současně pracujících uživatelů.")> Users_ActiveUserCountLimitExceeded = 800
    <Description("Uživatel s vybraným certifikátem již byl uložen. Zvolte prosím jiného uživatele.")> UserWithCertificateAlreadyExists_ProvideAnotherUser = 801
    ''' <summary>
    ''' VaraibleSymbol_IsObligatory (802) and Provide_VariableSymbol (930) both ask for the variable
    ''' symbol, and 930 ends in an exclamation mark. VariableSymbol_LengthIsLimited (803) names no
    ''' length.
    ''' </summary>
    <Description("Zadejte variabliní symbol.")> VaraibleSymbol_IsObligatory = 802
    <Description("Variabilní symbol je limitován počtem znaků.")> VariableSymbol_LengthIsLimited = 803
    <Description("Není vybáno vozidlo.")> Vehicle_NotSelected = 804
    <Description("Vybrané vozidlo již bylo přiřazeno k jinému zařízení.")> VehicleIsAlreadyAssociatedToAnotherDevice = 805
    <Description("Chyba exportu nahrávky na disk.")> VoiceRecord_ExportFailed = 806
    <Description("Exportovat vybrané nahrávky na disk?")> VoiceRecords_ExportSelectionToDisk = 807
    <Description("POZOR !!! - Tato operace trvale odstraní a následně naimportuje novou směrovací tabulku společnosti DPD.")> Warning_ActionPermanentlyRemoveOldRoutingTableAndImportNew_DPD = 808
    <Description("POZOR !!! - Tato operace trvale odstraní a následně naimportuje novou směrovací tabulku společnosti GEIS.")> Warning_ActionPermanentlyRemoveOldRoutingTableAndImportNew_GEIS = 809
    <Description("Při změně identifikace, bude nutná nová autorizace vybraného zařízení. Pokračovat?")> WhenIdentificationChangedNewAuthorizationIsNecessary_Continue = 810
    <Description("Okno nelze otevřít mimo hlavní formulář.")> Windows_CanNotBeOpenedWithinMainForm = 811
    <Description("Požadované okno nelze přesunout do samostatného okna.")> Windows_CanNotOpenInSeparateWindow = 812
    <Description("V zadaném období nebyly nalezeny žádné doklady.")> WithinSelectedPeriod_NoDocumentFound = 813
    <Description("Vrátit k roztřídění lze pouze nenalezené zboží při balení a nakládce.")> WMS_OnlyNotFoundItemsCanBePushedBackToSorting = 814
    ''' <summary>
    ''' Codes 815 to 818 each give one reason a sector cannot be deleted (sector groups, locations,
    ''' zones, minimums), and 819 gives the same for a sector group. A sector used in both zones and
    ''' locations fits two of these texts, yet each text names only one reason.
    ''' </summary>
    <Description("Sektor nelze odstranit protože je použit ve skupinách sektorů.")> WMS_SectorHasRelationsToSectorGroupsAndCanNotBeDeleted = 815
    <Description("Sektor nelze odstranit protože je použit v pozicích.")> WMS_SectorHasRelationsToLocationsAndCanNotBeDeleted = 816
    <Description("Sektor nelze odstranit protože je použit v zónách.")> WMS_SectorHasRelationsToZonesAndCanNotBeDeleted = 817
    <Description("Sektor nelze odstranit protože je použit v minimech.")> WMS_SectorHasRelationsToMinimumsAtSectorsAndCanNotBeDeleted = 818
    <Description("Skupinu sektorů nelze odstranit protože je použita v minimech.")> WMS_SectorGroupHasRelationsToMinimumsAtSectorsAndCanNotBeDeleted = 819
    ''' <summary>
    ''' WMS_ZoneHasRelationsInDiagram (820) is the singular form and WMS_ZonesHaveRelationsInDiagram
    ''' (821) the plural. Choose by the number of zones: one zone gives 820, and two or more give
    ''' 821.
    ''' </summary>
    <Description("Zóna má vazby v diagramu výběru objednávek.")> WMS_ZoneHasRelationsInDiagram = 820
    <Description("Zóny mají vazby v diagramu výběru objednávek.")> WMS_ZonesHaveRelationsInDiagram = 821
    <Description("Chybně definované větve. Neurčená větve nemůže mít pod sebou určenou větev.")> WrongNodeDefinition = 822
    <Description("Došlo k chybě při pokusu o připojení k webové službě dodavatele. Zkontrolujte prosím správnost nastavení adresy URL.")> WS_ConnectionError_CheckURL = 823
    <Description("Neplatné přihlašovací údaje pro službu DPD.")> WS_DPDConfigurationInvalid = 824
    <Description("Webová služba DPD vrátila chybu: ")> WS_ErrorReported_DPDService = 825
    <Description("Webová služba pro výměnu dat ohlásila chybu. Zkontrolujte nastavení a případně kontaktuje dodavatele.")> WS_ErrorReported_CheckConfigurationOrContactSupplier = 826
    <Description("Došlo k chybě při importu.")> WS_ImportError = 827
    <Description("Došlo k chybě při načítání dokladů.")> WS_LoadingDocumentsError = 828
    <Description("Neplatné přihlašovací údaje pro službu PPL.")> WS_PPLConfigurationInvalid = 829
    <Description("Služba nevrátila výsledek očekávaného typu.")> WS_UnexpectedResult = 830
    ''' <summary>
    ''' Codes 831 to 834 pair an action with its result: archive (831) and archived (832), activate
    ''' (833) and activated (834). The action texts end in a full stop, not a question mark.
    ''' </summary>
    <Description("Archivovat označené položky.")> SelectedItems_Archive = 831
    <Description("Označené položky archivovány.")> SelectedItems_Archived = 832
    <Description("Aktivovat označené položky.")> SelectedItems_Activate = 833
    <Description("Označené položky aktivovány.")> SelectedItems_Activated = 834
    <Description("Počet položek:")> ItemsCount = 835
    ''' <summary>
    ''' ExRate (836), ExRateBuy (837) and ExRateSell (838) are labels without a full stop. The bare
    ''' form fits places where buying and selling rates are not told apart.
    ''' </summary>
    <Description("Kurs")> ExRate = 836
    <Description("Kurs (nákup)")> ExRateBuy = 837
    <Description("Kurs (prodej)")> ExRateSell = 838
    <Description("Konfigurace nenalezena")> ConfigurationNotFound = 839
    <Description("Návrhové zobrazení.")> DesignMode = 840
    <Description("Chybné položky.")> InvalidItems = 841
    <Description("Nemáte oprávnění editovat dodavatele jiných středisek.")> Access_Denied_NoRightToEditSupplierOutsideYourBranch = 842
    ''' <summary>
    ''' Codes 843, 844 and 845 refuse a sale below three price floors: the reference margin, the
    ''' purchase price and the minimum margin. Each text names one permission, so a price below
    ''' several floors at once fits more than one of them. For example, selling under the purchase
    ''' price while a positive minimum margin applies breaks both 844 and 845.
    ''' </summary>
    <Description("Nemáte oprávnění k prodeji pod referenční marži marži.")> Access_Denied_NoRightToSellUnderRefMargin = 843
    <Description("Nemáte oprávnění k prodeji pod nákupní cenu.")> Access_Denied_NoRightToPurchasePrice = 844
    <Description("Nemáte oprávnění k prodeji pod minimální marži.")> Access_Denied_NoRightToSellMinMargin = 845
    <Description("Přejímací protokol je uzamčen. Nelze provádět změny.")> CheckListClosed_CanNotMakeAnyChange = 846
    <Description("Zvolený doklad se v tomto dokladu již vyskytuje nebo má vazbu na jiný doklad.")> Document_AlreadyAssociatedToDocument = 847
    <Description("Částka zálohové faktury je nižší než připojené zálohy")> Document_ProformaAmountIsBelowDepositsAmount = 848
    <Description("Zvolte sloupec s poznámkou.")> Import_ProvideColumnWithDescription = 849
    <Description("Zvolte sloupec s objednacím kódem dodavatele.")> Import_ProvideColumnWithSupplierCode = 850
    <Description("Zvolte sloupec s názvem.")> Import_ProvideColumnWithName = 851
    <Description("Zvolte sloupec s názvem 2.")> Import_ProvideColumnWithExtendedName = 852
    <Description("Zvolte sloupec s nákupní cenou.")> Import_ProvideColumnWithPurchasePrice = 853
    <Description("Zvolte sloupec s kódem pro TecDoc.")> Import_ProvideColumnWithTecDOCCode = 854
    <Description("Zvolte sloupec s ID výrobce/značky pro TecDoc.")> Import_ProvideColumnWithTecDOCBrandID = 855
    <Description("Žádná položka nenalezena.")> NoItemFound = 856
    <Description("Uložit změny?")> Save_Changes = 857
    ''' <summary>
    ''' Offers to create a missing stock card come in three forms. Code 858 covers the current
    ''' warehouse, while 859 and CatalogItem_HasNoStockCard_Create (1117) cover the product in
    ''' general. CatalogItem_HasNoStockCard (94) states the fact without offering to create a card.
    ''' </summary>
    <Description("Skladová karta pro aktuální sklad neexistuje. Přejete si skladovou kartu vytvořit?")> StockCardForWhsDoesNotExists_Create = 858
    <Description("Skladová karta k tomuto produktu nenexistuje. Přejete si ji vytvořit?")> StockCardDoesNotExists_Create = 859
    <Description("Zvláštní cena pro zákazníka je nastavená. (ochrana minimální marže zůstává zapnutá)")> Price_CustomerSpecialPriceSet_MarginProtectionEnabled = 860
    <Description("Žádné vázané položky.")> Info_NoSurcharges = 861
    <Description("Výdejka je součástí dokladu a v jejích položkách již nelze provádět žádné změny.")> DeliveryNote_AssociatedToDocumentAndCanNotBeChanged = 862
    <Description("Zpětné listy nemají stejný výchozí sklad pro vytvoření převodu.")> Returns_HaveNotSameWarehouseForTransfer = 863
    <Description("Změnu lze provést pouze na faktury a dobropisy.")> Change_ValidOnlyToInvoicesOrCorrections = 864
    <Description("Změnit zvolený GTU kód na označených položkách?")> ChangeGTUCodesForSelectedItems = 865
    <Description("Změnilo se datum přijetí potvrzeného dobropisu. Přejete si opravit zaúčtování?")> Documents_CorrectionAcceptanceDateChanged_ReAccount = 866
    <Description("Změna kurzu není provedena.")> ExRateChangedFailed = 867
    <Description("Změna kurzu je provedena.")> ExRateChanged = 868
    ''' <summary>
    ''' The text asks for a positive number ("kladné číslo"), so it rejects 0 as well as negative
    ''' values. Provide_AbsoluteNumber (1031) uses the same "kladné číslo".
    ''' </summary>
    <Description("Zkušební doba musí být formátu kladné číslo.")> TrialPeriodMustBeAbsoluteNumber = 869
    <Description("Zkontrolujte zadané IČ.")> Check_ProvidedCompanyID = 870
    ''' <summary>
    ''' VB allows an identifier to start with an underscore when a letter or digit follows it. The
    ''' text is a shorter form of Scan_CheckDPIAndOtherConfiguration (1379) and has no full stop.
    ''' </summary>
    <Description("Zkontrolujte nastavení DPI apod")> _repair = 871
    <Description("Zdrojový nebo cílový produkt obsahuje vázanou položku. Chcete vázané položky aktualizovat dle cílového produktu?")> SourceOrDestinationItemContainsSurcharges_UpdateSurcharges = 872
    <Description("Zdrojová položka nemá skladovou kartu a nelze u ní provádět převody.")> SourceItemHasNoStockCardAndCanNotBeTransfered = 873
    <Description("Do zvoleného umístění nelze přidávat.")> CanNotAppendSelectedLocation = 874
    <Description("Záznam uzamčen.")> Record_Locked = 875
    <Description("Zápočet není uhrazen. Přesto uhradit související doklady?")> OffsetingNotSettled_SettleAssociatedDocumentsAnyway = 876
    <Description("Zápis do fiskálního modulu se nezdařil. Přejete si pokračovat?")> CashRegisterWriteFailed_Continue = 877
    ''' <summary>
    ''' This is the only description with a line break. The &amp; vbCrLf join is allowed inside
    ''' an attribute argument because vbCrLf is a constant, so the whole argument stays a
    ''' constant expression. A non-constant value there would not compile. Other long texts run
    ''' sentences together without any break or space, for example "terminálů.Pokud".
    ''' </summary>
    <Description("Zaměstnanec neni aktivní. " & vbCrLf & "Tento den nelze editovat")> Employee_Inactive = 878
    <Description("Zvolte zaměstnance.")> Provide_Employee = 879
    <Description("Zákazník nemá nevyfakturované zboží.")> Customer_HasNoUnbilledItems = 880
    ''' <summary>
    ''' Together with the next three members and BrakeEndMustBeLessThanWorkEnd, these texts fix
    ''' the order within a shift: work start &lt; break start &lt; break end &lt; work end. For
    ''' example, 08:00, 12:00, 12:30 and 16:30 pass, while a break starting at 07:30 fails this
    ''' check. The names of these members do not all say what their texts say, so pick them by
    ''' text. The trailing spaces are part of the stored text.
    ''' </summary>
    <Description("Zákazník nemá dostatek bonusových bodů.")> Customer_InsuficientBonutPoints = 881
    <Description("Zadejte bonusové body.")> Provide_BonusPoints = 882
    <Description("Zvolený partner není nastaven jako dodavatel zboží. Nastavit jako dodvatele zboží?")> Partner_NotSetAsSupplier_SetAsSupplier = 883
    <Description("Položka již existuje.")> ItemAlreadyExist = 884
    <Description("Zadané klíče nejsou shodné.")> GivenKeyNotEqual = 885
    ''' <summary>
    ''' These three questions cover duplicate identifiers: 886 for the "IČ DPH" number, 887 for the
    ''' company ID ("IČ") and 888 for the tax ID ("DIČ"). Each offers to save anyway, so a yes
    ''' answer lets the duplicate through.
    ''' </summary>
    <Description("Zadané IČ DPH nalezeno u jiného Partnera. Přesto uložit?")> GivenSKTaxIDFoundOnAnotherPartner_SaveAnyway = 886
    <Description("Zadané IČ nalezeno u jiného Partnera. Přesto uložit?")> GivenCompanyIDFoundOnAnotherPartner_SaveAnyway = 887
    <Description("Zadané DIČ nalezeno u jiného Partnera. Přesto uložit?")> GivenTaxIDFoundOnAnotherPartner_SaveAnyway = 888
    <Description("Neplatný formát váhy.")> InvalidWeightFormat = 889
    <Description("Začátek přestávky musí být větší než začátek práce. ")> InterruptionStartMustBeGreaterThanWorkStart = 890
    <Description("Začátek přestávky musí být menší než konec přestávky. ")> InterruptionEndMustBeLessThanInterruptionEnd = 891
    <Description("Začátek přerušení práce musí být menší než konec přerušení práce. ")> WorkInterruptionMustBeLessThanInterruptionStart = 892
    <Description("Začátek práce musí být menší než konec práce. ")> WorkStartMustNeLessThanWorkEnd = 893
    <Description("Vznik pracovního poměru musí být formátu datum.")> EmploymentStartDateMustBeValidDate = 894
    ''' <summary>
    ''' The text ends in a space and has no question mark, so anything appended follows straight
    ''' after the space.
    ''' </summary>
    <Description("Vytisknout dodací listy ")> Print_DeliveryNotes = 895
    <Description("Výše slevy musí být uvedena.")> Provide_DiscountValue = 896
    <Description("Výdejku nelze odstranit, protože je součástí převodu.")> DeliveryNote_CanNotDelete_AssociationWithTransfer = 897
    ''' <summary>
    ''' The bound here is at least 6 characters, which is the same bound as "longer than 5" in
    ''' the name. Provide_PersonalID6To16Chars adds an upper bound, so a 17-character ID
    ''' satisfies this text but not that one.
    ''' </summary>
    <Description("Výdejka se nachází v uzamčené účetní periodě a nelze ji stornovat.")> DeliveryNote_IsInLockedPeriod_CanNotCancel = 898
    ''' <summary>
    ''' This text and Order_Processed_EditDisabled (1200) share one rule: currency and exchange rate
    ''' are frozen once the document is partly or fully processed. Here that means partly or fully
    ''' invoiced; for the order it means processed.
    ''' </summary>
    <Description("Výdejka je již částečně nebo kompletně vyfakturovaná a nelze u ní měnit měnu ani kurz.")> DeliveryNote_Issued_EditCurrencyAndExRateDisabled = 899
    <Description("Vyberte položky.")> Provide_Selection = 900
    <Description("Vyberte fakturu pro import")> Provide_InvoiceForImport = 901
    <Description("Typ smlouvy musí být určen.")> Provide_AgreementType = 902
    <Description("Spárování dokladů s úhradou provedeno.")> Document_PairingCopleted = 903
    <Description("Smazat nastavené souřadnice partnera?")> Delete_PartnerCoordinates = 904
    ''' <summary>
    ''' This text and the next differ only in "nepřepíše" (this one: manual changes to
    ''' pre-assignment and posting are kept) versus "přepíše" (next one: they are overwritten).
    ''' Showing the wrong one tells the user the opposite of what will happen to manual edits.
    ''' </summary>
    <Description("Složky a soubory v koši budou trvale odstraněny. Opravdu si přeje vysypat koš?")> Continue_EmptyRecycleBin = 905
    <Description("Selhalo načtení datumu a času ze serveru. Yearbook module error")> GetServerDateTimeFailed = 906
    <Description("Rodné číslo nebo jiné identifikační číslo musí mít nejméně 6 znaků.")> Provide_PersonalIDLongerThan5Chars = 907
    ''' <summary>
    ''' The text ties the requirement to entering an item with a minus ("mínusem"). In that case a
    ''' purchase or stock price is needed for the stock-in.
    ''' </summary>
    <Description("Při zavádění položky mínusem je potřeba vyplnit nákupní/skladovou cenu za kterou se položka naskladní.")> Provide_StockPrice = 908
    <Description("Při importu došlo k chybě: ")> Import_Error = 909
    ''' <summary>
    ''' Transfer_Changed_CanNotAddItem (910) blocks adding items, and Transfer_Changed_CanNotEdit
    ''' (1056) blocks any change. Both apply once the transfer has been written to stock.
    ''' </summary>
    <Description("Převod je již zapsán na sklad. Nelze přidávat položky.")> Transfer_Changed_CanNotAddItem = 910
    <Description("Převod chyb v doávce je hotov.")> DeliveryErrorTransferCompleted = 911
    ''' <summary>
    ''' Two different search minimums exist: 3 characters here and 2 in Provide_TwoCharsAtLeast.
    ''' Pick the member whose number matches the check in use.
    ''' </summary>
    <Description("Přenos na server PPL úspěšně proveden.")> PPLTransferToServerCompleted = 912
    ''' <summary>
    ''' The text ends in " : ", with a space on each side of the colon. The preceding "!!!" runs
    ''' into the next word with no space. An appended error detail is separated only by the trailing
    ''' space.
    ''' </summary>
    <Description("Přenos na server PPL se nezdařil!!!Popis chyby : ")> PPLTransferToServerFailed = 913
    <Description("Provést automatickou předkontaci a zaúčtování? Provedení tohoto kroku nepřepíše ručně provedené změny v předkontacích a zaúčtování.")> Accountig_ProcessDocument_WithoutOverwrite = 914
    <Description("Provést automatickou předkontaci a zaúčtování? Provedení tohoto kroku přepíše ručně provedené změny v předkontacích a zaúčtování.")> Accountig_ProcessDocument_WithOverwrite = 915
    <Description("Provést přecenění podle aktuální skladové ceny?")> RevaluateAccordingToStockPrice = 916
    ''' <summary>
    ''' The property name belongs in the middle, after "vlastnost :", where two spaces leave a gap.
    ''' Appending a name at the end would put it after "hodnota.", so the caller has to insert the
    ''' name into the string rather than append it.
    ''' </summary>
    <Description("Pro vlastnost :  není zadána hodnota.")> Provide_ParamaterValue = 917
    ''' <summary>
    ''' "skladě:" ends with no trailing space, so an appended warehouse name needs a leading space.
    ''' The transfer entry texts 1259 and 1260 end in ": " instead.
    ''' </summary>
    <Description("Pro provedení korekce převodu musíte být na skladě:")> Transfer_ToMakeCorrectionWarehousMustBe = 918
    ''' <summary>
    ''' Collective printing has two preconditions, each with its own text: all documents of one type
    ''' (919), and none of them cancelled (920).
    ''' </summary>
    <Description("Pro hromadný tisk je nutné vybrat stejné typy dokumentů.")> Provide_OnlySameDocumentType_ForCollectivePrint = 919
    <Description("Pro hromadný tisk je nutné vybrat dokumenty které nejsou stornované.")> Provide_OnlyValidDocuments_ForCollectivePrint = 920
    <Description("Pro hledání musí být zadány nejméně 3 znaky.")> Provide_ThreeCharactersAtLeast = 921
    <Description("Vynulovat provedenou přejímku?")> Reset_StockIncomeProtocol = 922
    ''' <summary>
    ''' This text is the same as that of Access_Denied_ID_81003 apart from the final period.
    ''' Access_Denied (code 42) is a different, general text.
    ''' </summary>
    <Description("Odstranit vybranému dokladu příznak zpracování přes fiskální modul?")> Remove_CashRegisterProcessedMark = 923
    <Description("Odstranit balík ze systému Baselinker?")> Delete_BaseLinkerPackage = 924
    <Description("Není zadáno číslo účtu.")> Provide_BankAccount = 925
    <Description("Není zadána osoba.")> Provide_Person = 926
    <Description("Není zadána částka.")> Provide_Amount = 927
    <Description("Není zadán název importu")> Provide_ImportName = 928
    <Description("Není zadán čárový kód.")> Provide_BarCode = 929
    <Description("Není vyplněn variabilní symbol dokladu!")> Provide_VariableSymbol = 930
    <Description("Zvolte akci, která se má provést.")> Provide_Action = 931
    <Description("Editace této karty není pro tuto pobočku povolena. Oprávnění 81003")> Access_Denied_ = 932
    ''' <summary>
    ''' The locked-period texts differ in their outcome. Code 933 allows only a supervisor, 934
    ''' forbids changes, 935 forbids cancellation, and 898 covers an issue slip. Code 1040 asks
    ''' whether to go on because the user's right allows detaching an item. DateInLockePeriod (1399)
    ''' reports only the date.
    ''' </summary>
    <Description("Doklad se nacházi v uzamčeném období. (pouze pro supervisora)")> Document_WithinLockedPeriod_CanNotBeChanged_SupervisorAccessRequired = 933
    <Description("Doklad se nachází v uzamčené účetní periodě a nelze v něm provádět změny.")> Document_WithinLockedPeriod_CanNotBeChanged = 934
    <Description("Doklad se nachází v uzamčené účetní periodě a nelze ho stornovat.")> Document_WithinLockedPeriod_CanNotBeCaneled = 935
    <Description("Zadejte datum vystavení.")> Provide_IssuedDate = 936
    <Description("Daná složka má chybně zadaná střediska. Duplikaci nelze provést.")> Error_InvalidBranchesForFolderSpecified_DuplicationCancelled = 937
    <Description("Vytvořit k označeným položkám zpětný list?")> CreateReturnNoteForSelectedItems = 938
    <Description("Přejete si odstranit spojení na vybraná čísla?")> Delete_Connection = 939
    <Description("Pokračovat v odstraňování?")> Delete_Continue = 940
    <Description("Odstranit vazby na skladové pozice?")> Delte_WarehouseLocationAssociation = 941
    <Description("Opravdu odstranit složku?")> Delete_SelectedFolder = 942
    ''' <summary>
    ''' "ke dni:" (as of day) ends at the colon with no space, so an appended date needs a leading
    ''' space.
    ''' </summary>
    <Description("Obnovit odstraněné položky ke dni:")> Restore_DeletedItemsToDay = 943
    <Description("Nelze odstranit položky čerpané jako sleva v dokladu.")> Delete_CanNotProcess_UsedAsDiscount = 944
    <Description("Některé položky není možné odstranit.")> Delete_SomeItemsCanNotProcess = 945
    <Description("Balík BaseLinker se nepodařilo odstranit.")> BaseLinkerPackageDeleteFailed = 946
    <Description("Balík BaseLinker úspěšně odstraněn.")> BaseLinkerPackageDeleteSucceeded = 947
    <Description("Typ interního dokladu byl změněn. Provést přeúčtování a přepsat aktuální?")> InternalDocTypeChanged_ProcessAccounting_ChangesWillBeOverriden = 948
    ''' <summary>
    ''' This member has the same text as OK. VB identifiers are case-insensitive, so a member
    ''' spelled ok or Ok would clash with OK; the trailing underscore keeps this name distinct.
    ''' </summary>
    <Description("Tento pracovní poměr byl aktivní a nelze ho odstranit, protože se k němu mohou vztahovat jiné záznamy v systému.")> Delete_CanNotProcess_AssociatedRecords = 949
    ''' <summary>
    ''' There is a space before the question mark ("pokračovat ?"), and it is part of the stored
    ''' text.
    ''' </summary>
    <Description("Stávájící daňové odpisy budou odstraněny a nahrazeny nově navrženými. Chtete pokračovat ?")> ReplaceItemsTaxWriteOffWithNew = 950
    <Description("Smazat poznámku na vybraných položkách?")> Delete_SelectedItemsNoteNote = 951
    <Description("Pro smazání položek musíte být na zdrojovém skladu.")> Delete_CanNotProceed_UserHasToBeOnSourceWarehouse = 952
    <Description("Položky jsou již zapsány na sklad. Pokusit se vrátit tuto operaci a odstranit položky?")> Delete_ItemsProcessed_TryReverseOperation = 953
    <Description("Položky lze odstranit pouze v objednávce.")> ItemsCanBeDeletedWithinOrderOnly = 954
    <Description("Vytisknout  štítky? Počet:")> Print_Labels_Count = 955
    <Description("V pořádku.")> ok_ = 956
    <Description("Zadejte kurz.")> Provide_ExRate = 957
    <Description("Neznámý typ záznamu.")> UnknownRecordType = 958
    <Description("Neznámá chyba.")> UnknownError = 959
    <Description("Neplatný formát data.")> Invalid_DateForma = 960
    <Description("Nezdarilo se ulozeni nastavenych hodnot.Exit dialog without saving?")> Dialog_SaveFailed_CloseWithoutSaving = 961
    <Description("Zadejte validní číslo.")> Provide_ValidNumber = 962
    <Description("Zadejte klíč.")> Provide_Key = 963
    ''' <summary>
    ''' When nothing is marked, a yes answer prints the offer for every item in the basket rather
    ''' than for a selection.
    ''' </summary>
    <Description("Nejsou značené žádné položky. Vytisknout nabídku pro celý košík?")> Basket_SelectionEmpty_CreateForAllItems = 964
    ''' <summary>
    ''' Invalid_PIN_ProgramCloses (965) adds that the program will end, and Invalid_PIN (966) does
    ''' not. The longer text fits only where the program does close after it.
    ''' </summary>
    <Description("Nesprávný PIN. Program bude ukončen.")> Invalid_PIN_ProgramCloses = 965
    <Description("Nesprávný PIN.")> Invalid_PIN = 966
    <Description("Nepodporovaný typ dokladu pro tisk.")> Print_DocumentFormatNotSupported = 967
    <Description("Nepodařilo se sejmout obraz ze skeneru.")> Scanner_ReadingFailed = 968
    <Description("Zvolte typ záznamu.")> Provide_RecordType = 969
    <Description("Zadejte částku převodu.")> Provide_TransferAmount = 970
    <Description("Zadejte text výstrahy.")> Provide_WarningText = 971
    <Description("Zadejte popis.")> Provide_Description = 972
    <Description("Zadejte kód banky.")> Provide_BankCode = 973
    <Description("Není vybráno skenovací zařízení.")> Provide_Scanner = 974
    <Description("Zvolte doklad ke spárování.")> Provide_DocumentToAssociate = 975
    ''' <summary>
    ''' Items_ValidSelectionEmpty adds "for the requested operation" to the plain statement of
    ''' Items_SelectionEmpty (405) that no item is selected.
    ''' </summary>
    <Description("Není vybrána žádná položka k provedení požadované operace.")> Items_ValidSelectionEmpty = 976
    <Description("Zadejte cenu k importu.")> Provide_PriceToImport = 977
    <Description("Zvolte statistiku.")> Provide_Statistic = 978
    <Description("Není vybrána platební metoda povolující ovlivňovat platbu předem.")> Provide_PaymentMethodSupportingAdvancePayment = 979
    ''' <summary>
    ''' The text is identical to that of Provide_TableToImport (710), so the two codes cannot be
    ''' told apart by their descriptions.
    ''' </summary>
    <Description("Zvolte databázi nebo tabulku z importovaného souboru.")> Provide_DatabaseOrTableFromImportFile = 980
    <Description("Zadejte název databáze.")> Provide_DatabaseName = 981
    <Description("Zvolte zdrojovou položku.")> Provide_SourceItem = 982
    <Description("Zvolte účet.")> Provide_Account = 983
    <Description("Zvolte typ interního dokladu.")> Provide_InternalDocType = 984
    <Description("Zadejte katalogovu kartu dodavatele.")> Provide_CatalogSubItem = 985
    <Description("Zvolte obchodní případ.")> Provide_BusinessCase = 986
    <Description("Zvolte způsob platby.")> Provide_PaymentMethod = 987
    <Description("Označte jednu položku.")> Provide_OneSelectedItem = 988
    <Description("Zvolte vlastnost.")> Provide_Attribute = 989
    ''' <summary>
    ''' Connection results for file transfer come in several texts: a failed connection (990), an
    ''' established one (1309), a passed test (1381), a failed test (1382), an account found with a
    ''' good test (1467), and credentials that do not connect (1468). Upload success is reported for
    ''' the whole upload (991), a data file (992) or a semaphore file (993).
    ''' </summary>
    <Description("FTP spojení selhalo.")> FTP_ConnectionFailed = 990
    <Description("FTP upload úspěšně dokončen.")> FTP_UploadSucceeded = 991
    <Description("FTP upload (datový soubor) úspěšně dokončen.")> FTP_UploadSucceeded_DataFile = 992
    <Description("FTP upload (soubor smeforu) úspěšně dokončen.")> FTP_UploadSucceeded_SemaphoreFile = 993
    ''' <summary>
    ''' Codes 994 to 1000 each ask for one date: the plain date, then the movement, evaluation,
    ''' assignment, maturity, transaction and accounting dates. Provide_DateValidFrom (1311) and
    ''' Provide_DateValidTo (1310) cover the two ends of a range.
    ''' </summary>
    <Description("Zadejte datum.")> Provide_Date = 994
    <Description("Zadejte datum pohybu.")> Provide_MovementDate = 995
    <Description("Zadejte datum posouzení.")> Provide_EvaluationDate = 996
    <Description("Zadejte datum přidělení.")> Provide_AssociateDate = 997
    <Description("Zadejte datum splatnosti.")> Provide_MaturityDate = 998
    <Description("Zadejte datum transakce.")> Provide_TransactionDate = 999
    <Description("Zadejte datum účetní operace.")> Provide_AccountingDate = 1000
    <Description("Zahájit tisk pozičních štítků?")> Print_StartPrinting_LocationLabels = 1001
    <Description("Zahájit tisk štítků?")> Print_StartPrinting_Labels = 1002
    <Description("Dodavatel není nakonfigurován pro EDI komunikaci.")> EDI_SupplierNotConfigured = 1003
    <Description("Doklad je uzamčen.")> Document_IsLocked = 1004
    <Description("Inventura je uzavřena a nelze ji editovat.")> Inventory_Closed_CanNotEdit = 1005
    <Description("Karta partnera neexistuje.")> Partner_NotFound = 1006
    ''' <summary>
    ''' This question sets the mark showing that a document was processed through the fiscal module.
    ''' Remove_CashRegisterProcessedMark (923) asks before removing the same mark.
    ''' </summary>
    <Description("Nastavit vybranému dokladu příznak Tisknuto přes fiskální modul?")> Document_MarkAsProcessedViaCashRegister = 1007
    <Description("Zadejte popis majetku.")> Provide_PropertyDescription = 1008
    ''' <summary>
    ''' The text ends with a full stop and a trailing space, as does Provide_HolidayName (1011). The
    ''' space is part of the stored Description.
    ''' </summary>
    <Description("Zvolte druh práce. ")> Provide_WorkType = 1009
    <Description("Zvolte druh pracovního poměru.")> Provide_EmploymentType = 1010
    <Description("Zadejte název svátku. ")> Provide_HolidayName = 1011
    <Description("Zadejte název organizace.")> Provide_OrganizationName = 1012
    <Description("Zadejte platnost od.")> Provide_ValidFrom = 1013
    ''' <summary>
    ''' The sign convention stated here is that a receivable amount must be positive and a
    ''' liability amount negative. Zero fits neither text. For example, a receivable of 1500 and
    ''' a liability of -1500 pass, while a liability of 1500 gets Provide_Amount_Negative.
    ''' </summary>
    <Description("Nebyla vyplněna škola. Vzdělání")> Provide_SchoolName = 1014
    <Description("Vyplněte všechny požadované informace.")> Provide_MandatoryInformations = 1015
    <Description("Nemáte nastavenou výchozí dopravu v globálním nastavení (Eshop v9 B2C - výchozí doprava) nebo u vybraného partnera.")> Configure_B2C_DefaultTransport = 1016
    <Description("Nejsou označené žádné položky k tisku.")> Print_SelectionEmpty = 1017
    <Description("Zvolte cílový sklad.")> Provide_DestinationWarehouse = 1018
    <Description("Zvolte primárního dodavatele.")> Provide_PrimarySupplier = 1019
    <Description("Zvolte zdrojový sklad.")> Provide_SourceWarehouse = 1020
    <Description("Zadejte DIČ.")> Provide_VATID = 1021
    ''' <summary>
    ''' A yes answer overwrites ("přepsat") the recipient details on the document with the current
    ''' ones from the partner or branch card. Any edits made on the document to those details are
    ''' replaced.
    ''' </summary>
    <Description("Přejete si přepsat informace o příjemci aktuálním nastavením z karty partnera/provozovny?")> Overwrite_AddressFromPartnerCard = 1022
    <Description("U pohledávky musí být částka vždy kladné číslo.")> Provide_Amount_Positive = 1023
    <Description("U závazku musí být částka vždy záporné číslo.")> Provide_Amount_Negative = 1024
    <Description("Zadejte datum do.")> Provide_DateTo = 1025
    <Description("Zadejte TecDOC číslo.")> Provide_TecDOCNumber = 1026
    <Description("Zadejte IBAN ve správném formátu.")> Provide_ValidFormatIBAN = 1027
    <Description("Zadejte číslo účtu protistrany.")> Provide_CounterpartyAccount = 1028
    ''' <summary>
    ''' The question applies when the date of the open shift differs from today's date. For example,
    ''' a shift opened the day before and still open today meets this case.
    ''' CashRegister_WorkDayNotOpened (1103) covers having no open shift, and
    ''' CashRegister_OpenWorkday (1230) asks whether to open one.
    ''' </summary>
    <Description("Datum otevřené pracovní směny není shodné s aktuálním datumem. Chcete pokračovat ?")> OpenedDateNotEqualToCurrentDate_Continue = 1029
    <Description("Datum vystavení interního dokladu bylo změněno. Přeúčtovat doklad?")> InternalDocument_DateChanged_Reaccount = 1030
    <Description("Zadejte kladné číslo.")> Provide_AbsoluteNumber = 1031
    ''' <summary>
    ''' Codes 1032 to 1039 each describe a document state that blocks a change: approved, empty,
    ''' cancelled, archived, closed receiving check-list, missing, later stock movement, and an open
    ''' check-list for transfers. Several states can hold at once, but each text names only one.
    ''' </summary>
    <Description("Doklad byl zkontrolován na formální správnost a nelze provádět změny položek.")> DocumentApproved_ChangesProhibited = 1032
    <Description("Doklad je prázdný.")> Document_IsEmpty = 1033
    <Description("Doklad je stornován.")> Document_Canceled = 1034
    <Description("Doklad je archivován a nelze provádět změny.")> Document_Archived_EditDisabled = 1035
    <Description("Doklad má uzamčený přejímací protokol a nelze v něm provádět změny zboží.")> DocumentCheckListClosed_GoodsCanNotEdit = 1036
    <Description("Doklad neexistuje.")> Document_DoesNotExist = 1037
    <Description("Požadovanou operaci nelze provést protože některá z položek má následný skladový pohyb..")> Document_ContainsFIFOItems_CanNotCancel = 1038
    <Description("Doklad nemá uzamčený přejímací protokol. Nelze provádět převody.")> Document_CheckListOpen_TransferDenied = 1039
    <Description("Doklad se nachází v uzamčeném období avšak Vaše oprávnění umožňuje odpojení položky. Pokračovat?")> Document_InLockedPeriod_AdminRight_Continue = 1040
    <Description("Doklad tištěný přes fiskální pokladnu nelze stornovat. Vytvořte storno doklad.")> Document_WrittenToCashRegister_CancelDenied = 1041
    ''' <summary>
    ''' Three texts require a reason: for a discount (1042), for a cancellation (1043) and for a
    ''' return (1044). Each says the reason must be given before the action goes ahead.
    ''' </summary>
    <Description("Důvod slevy musí být uveden.")> Provide_DiscountPurpose = 1042
    <Description("Důvod stornování musí být uveden.")> Provide_CancellingPurpose = 1043
    <Description("Důvod vrácení musí být určen.")> Provide_ReturningPurpose = 1044
    <Description("Editace této karty není pro tuto pobočku povolena. Oprávnění 81003.")> Access_Denied_ID_81003 = 1045
    <Description("Zvolte jen jeden typ.")> Items_OnlyOneType = 1046
    <Description("Zvolte nejméně jeden měsíc.")> Items_SelectOneMonthAtLeast = 1047
    <Description("Zvolte nejméně jeden rok.")> Items_SelectOneYearAtLeast = 1048
    <Description("Přejete si aktualizovat informace o dodavateli ve vybraných dokladech ?")> Update_SupplierInSelectedDocuments = 1049
    <Description("Přejete si doplnit informace o zákazníkovi?")> Update_CustomerInformations = 1050
    <Description("Přejete si k vybraným položkám zpětných listů vytvořit dobropis?.")> CreateCorrectionToReturnDoc = 1051
    <Description("Přejete si k vybraným reklamacím vytvořit dobropis?.")> CreateCorrectionToReclamation = 1052
    <Description("Obnovit soubor z vybrané zálohy?")> Filte_RestoreFromBackup = 1053
    <Description("Vyhodnotit stav jednotlivých reklamací?")> Reevaluate_Reclamation = 1054
    <Description("Vystavit k dokladu penalizační fakturu?")> CreatePenaltyInvoice = 1055
    <Description("Převod je již zapsán na sklad a nelze ho měnit.")> Transfer_Changed_CanNotEdit = 1056
    <Description("Zahájit tisk štítků? Počet:")> Print_StartPrinting_Labels_Count = 1057
    <Description("Přepsat informace o odběrateli?")> Overwrite_CustomerInformations = 1058
    <Description("Akci je možné nastavit jen v košíku konkrétního zákazníka.")> Basket_CustomerMustBeSelectedForAction = 1059
    <Description("Automatické ocenění není možné v režimu inventury na skupiny (pouze v režimu na dodavatele).")> Inventory_AuomatedPriceCheckNotAvailableInCatalogItemMode = 1060
    <Description("Bankovní účet byl přidán k partnerovi.")> BankAccount_AddedToPartner = 1061
    ''' <summary>
    ''' The stated range includes both ends: 1 and 31 pass, while 0 and 32 fail. The text does not
    ''' depend on the month, so it allows 31 even for a 30-day month. Provide_ValidMonthNumber
    ''' (1099) states 1 to 12 the same way, and both end with a trailing space.
    ''' </summary>
    <Description("Den musí být číslo v rozmezí 1 - 31. ")> Provide_DayInValidRange = 1062
    <Description("Do meziskladové objednávky nelze ručně přidávat položky.")> Order_CanNotAddItemToOrderFromBranch = 1063
    <Description("Dobropis se nepodařilo vystavit.")> Document_CreateCorrectionFailed = 1064
    <Description("Doklad je přijmut na sklad. Středisko nelze změnit.")> Document_ProcessedToWhs_EditDisabled = 1065
    <Description("Doklad je stornován a nelze v něm provádět změny.")> Document_Cancelled_EditDisabled = 1066
    <Description("Doklad je vytištěn přes fiskální modul a nelze v něm provádět změny.")> Document_InFisclaRegister_EditDisabled = 1067
    <Description("Doklad je vytištěn a nelze v něm provádět změny.")> Document_Printed_EditDisabled = 1068
    <Description("Funkce je v tomto místě nedostupná.")> FunctionNotAvailableForSelection = 1069
    <Description("Funkce se připravuje.")> Function_CommingSoon = 1070
    <Description("GTU kód úspěšně nahrazen u vybraných produktů.")> GTUCode_SelectionReplaceFinished = 1071
    <Description("Hledaná položka nebyla nalezena.")> Search_ItemNotFound = 1072
    <Description("Hledaný text musí mít alespoň 2 znaky.")> Provide_TwoCharsAtLeast = 1073
    ''' <summary>
    ''' Answering yes exports the link to group number and manufacturer but leaves out rows
    ''' whose minicrosses came from synchronisation. Answering no exports every row, but without
    ''' group number and manufacturer. The parenthesised sentences spell out both outcomes, so
    ''' they must stay consistent with the export they describe.
    ''' </summary>
    <Description("Chcete exportovat i vazbu na číslo skupiny a výrobce?(Pokud ano, nevyexportují se položky s nevlastními minicrossy (=vzniklými synchronizací).)(Pokud ne, vyexportují se všechny řádky ale bez čísla skupiny a bez výrobce.)Exportovat s vazbou na kartu?")> Supplier_PriceListExport_WithConnectionOnly = 1074
    <Description("Chcete přepsat i maloobchodní cenu?")> Overwrite_RetailPrice = 1075
    <Description("Chyba při načítání konfiguračního souboru.")> LoadingError_ConfigurationFile = 1076
    <Description("Chyba při odesílání nákladového listu do systému Label-Printer.")> SendingError_PackingListToLabelPrinter = 1077
    <Description("Chyba při ověřování položky reklamace.")> ValidationError_ReclamationItem = 1078
    <Description("Chyba při provádění dotazu.")> ExecutionError_SQLQuery = 1079
    <Description("Chyba při určení druhu dokladu.")> InvalidDocumentType = 1080
    <Description("Složka s tímto ID nenalezena.")> Folder_IDNotFound = 1081
    <Description("Zadejte ID výtrobce v TecDOC.")> Provide_TecDOCBrandID = 1082
    <Description("Import byl přerušen.")> Import_Interrupted = 1083
    <Description("Importovat z objednávek.")> Import_FromOrders = 1084
    <Description("Importovat ze souboru.")> Import_FromFile = 1085
    <Description("Je blokován výdej záporných položek do faktury.")> Document_NegativeItemsBlockedToInvoice = 1086
    <Description("Je blokován výdej záporných položek do paragonu.")> Document_NegativeItemsBlockedToReceipt = 1087
    ''' <summary>
    ''' "Stanovený limit:" ends at the colon with no space, so an appended amount needs a leading
    ''' space. Document_ReceiptCashLimitExceeded_LimitAmount (1089) ends the same way.
    ''' </summary>
    <Description("Je překročen maximální limit pro vystavení faktury za hotové.Fakturu nelze vystavit pokud neupravíte nastavení zákazníka na převodní příkaz. Stanovený limit:")> Document_InvoiceCashLimitExceeded_LimitAmount = 1088
    <Description("Je překročen maximální limit pro vystavení paragonu.Paragon nelze vystavit. Stanovený limit:")> Document_ReceiptCashLimitExceeded_LimitAmount = 1089
    <Description("K dokladu se váže úhrada a nelze ho stornovat.")> Document_HasAssociatedPayment_CanNotBeCanceled = 1090
    <Description("K položce je již vystaven dobropis a nelze k ní vystavit dobropis nový.")> DocumentItem_HasAssociatedCorrection = 1091
    <Description("Kategorii nelze přejmenovat.")> Category_CanNotRename = 1092
    <Description("Kategorii nelze přesunout.")> Category_CanNotMove = 1093
    <Description("Zadejte kód banky protistrany.")> Provide_CounterpartyBankCode = 1094
    <Description("Konce přestávky musí být menší než konec práce. ")> BrakeEndMustBeLessThanWorkEnd = 1095
    <Description("Košík neobsahuje položky které je možné ihned prodat.")> Basket_NotContaisItemsToInstantSell = 1096
    <Description("Košík obsahuje více položek. Vydat všechny položky v košíku?")> Basket_ContainsExtraItems_ExpediteAllItems = 1097
    <Description("Zadejte správný kurz pro DPH.")> Provide_ValitExRate_VAT = 1098
    <Description("Měsíc musí být číslo v rozmezí 1 - 12. ")> Provide_ValidMonthNumber = 1099
    <Description("Název firmy musí být vyplněn.")> Provide_CompanyName = 1100
    <Description("Zadejte datum ve správném formátu.")> Provide_ValidDateTimeFormat = 1101
    <Description("Položky dokladu nebyly příjmuty na sklad. Tisk skladové příjemky nelze provést.")> DeliveryNote_ItemsUnsavedToWhs_CanNotPrint = 1102
    <Description("Není otevřená pracovní směna.")> CashRegister_WorkDayNotOpened = 1103
    <Description("Reklamace není posouzena.")> Reclamation_NotEvaluated = 1104
    ''' <summary>
    ''' Three "does not exist" texts differ by document. DeliveryNote_DoesNotExist (205) is for an
    ''' issue slip ("výdejka"), ReceivedDeliveryNoteNotExits (742) for a receipt slip ("příjemka"),
    ''' and this one for any stock document ("Skladový dokument").
    ''' </summary>
    <Description("Skladový dokument neexistuje.")> Deliveryote_doesNotExists = 1105
    <Description("Soubor neobsahuje žádné záznamy.")> File_IsEmpty = 1106
    <Description("Soubor se nepodařilo uložit.")> File_SaveFailed = 1107
    <Description("Status objednávky nastaven na výchozí hodnoty.")> Order_StatusSetToDefault = 1108
    <Description("Strany smlouvy musí být vyplněny.")> Provide_AgrrementSides = 1109
    ''' <summary>
    ''' The "already exists" texts differ only in the noun: a replacement (1110), an item (1111), a
    ''' manufacturer (1112), a price-list combination (1113) and a catalogue card in a list (1116).
    ''' </summary>
    <Description("Náhrada již existuje.")> ReplacingItem_AlreadyExists = 1110
    <Description("Položka již existuje.")> Item_AlreadyExists = 1111
    <Description("Výrobce již existuje.")> Manufacturer_AlreadyExists = 1112
    <Description("Tato kombinace již v tomto konkurenčním ceníku existuje.")> CompetitorPriceListCombinationExists = 1113
    <Description("Skladová výdejka byla již vytištěna. Tisknout znovu?")> DeliveryNotePrinted_PrintAnyway = 1114
    <Description("Doklad nemá žádné položky k vyskladnění.")> Document_HasNoItemsToWriteOnStock = 1115
    <Description("Katalogová karty již v seznamu existuje.")> CatalogItem_AlreadyExistsInList = 1116
    <Description("Tento produkt nemá skladovou kartu. Přejete si ji nyní vytvořit?")> CatalogItem_HasNoStockCard_Create = 1117
    ''' <summary>
    ''' Three texts end in "uživatel:" or "osoba:" and expect a person's name after the colon, with
    ''' no space supplied. They are this one (1118), Document_LockedCheckListCanOpenOnly_PersonName
    ''' (1122) and Users_UnlockAvailableOnlyFor_UserName (1430).
    ''' </summary>
    <Description("Tento převod může podepsat pouze správce nebo uživatel:")> Transfer_CanWriteOnlyPerson = 1118
    <Description("Zboží není skladem v dostatečném množství.")> CatalogItem_InsufficientQuantity = 1119
    <Description("Zboží není skladem.")> CatalogItem_NoOnStock = 1120
    <Description("Tuto akci nelze provádět u záporných položek.")> Action_NotAvailableForNegativeItems = 1121
    <Description("Uzamčený přejímací protokol může měnit pouze osoba:")> Document_LockedCheckListCanOpenOnly_PersonName = 1122
    <Description("Přidejte propojení na doklad.")> Provide_DocumentAssociation = 1123
    <Description("Přidejte propojení na doklad o záloze.")> Provide_AdvancePaymentDocAssociation = 1124
    <Description("Vazba na objednávku dodavatele musí být vytvořena.")> Order_AssociationMustExists = 1125
    <Description("Upravte prosím výběr pouze na jednu dopravu.")> Selection_SelectOnlyOneTransport = 1126
    <Description("V označených objednávkách byly nalezeny položky s nulovou cenou. Chcete pokračovat?")> Orders_SelectionContainsItemsWithouPrice_Continue = 1127
    <Description("Všechny doklady v tomto zápočtu musejí být v měně: ")> AllItemsInDocumentMustBeInCurrency = 1128
    <Description("Všechny položky košíku musí být vloženy ve stejné měně.")> Basket_ItemsMustBeInSameCurrency = 1129
    <Description("Všechny vybrané zpětné listy musejí být zapsány na stejný sklad.")> SelectedReturnNotes_MustByOnSameWarehouse = 1130
    <Description("Vybraná karta naní skladem v dostatečném množství.")> SelectedItem_InsuficientQuantity = 1131
    <Description("Měna účtu se liší od měny dokladu. Přejete si pokračovat?")> Document_AccountCurrencyDiffersFromDocCurrency_Continue = 1132
    <Description("Vymazat označené položky seznamu pro částečné naskladnění?")> Document_DeleteItemsForPartialWarehouseProcessing = 1133
    <Description("Inicializace modulu se nezdařila. Popis: ")> InitializationFailed = 1134
    <Description("K položce se účtuje jeden nebo více příplatků. Přejete si přidat příplatky automaticky?")> Document_AddSurchargesAutomatically = 1135
    ''' <summary>
    ''' The MSG-numbered members carry no hint of their meaning in the name, so they are chosen by
    ''' text. This one asks whether to add a product to the basket when goods bound to it are short
    ''' in stock.
    ''' </summary>
    <Description("K produktu se váže zboží, které není na skladě v dostatečném množství. Chcete i přesto zboží přidat do košíku?")> Basket_MSG001 = 1136
    ''' <summary>
    ''' The text asks whether to print without writing to fiscal memory when a fiscal module is
    ''' attached to this computer. A yes answer means the document is printed without a fiscal
    ''' record.
    ''' </summary>
    <Description("K tomuto počítači je připojen fiskální modul. Skutečně chcete provést tisk bez zápisu do fiskální paměti?")> CashRegister_MSG001 = 1137
    <Description("K vybrané formě úhrady nemáte definován typ úhrady v nastavení fiskálního modulu FT 4000.")> CashRegister_MSG002 = 1138
    <Description("K vybranému zákazníkovi nebyly nalezeny žádně položky k vychystání.")> Partner_NoItemsToPrepare = 1139
    <Description("Katalogová karta neexistuje.")> CatalogItem_DoesNotExist = 1140
    ''' <summary>
    ''' This text says out-of-range values are clamped, not rejected. A discount or markup of
    ''' 12000 % becomes 9999 %.
    ''' </summary>
    <Description("Karta nemůže být náhradou sama sobě.")> CatalogItem_CanNotAddItself = 1141
    <Description("Katalogová karta nemá vyplněné potřebné údaje pro zobrazení detailu TecDoc.")> CatalogItem_InsufficientInfoToShowTecDOC = 1142
    <Description("Karta zaměstnance s tímto rodným číslem již existuje ale je archivována. Přejete si kartu aktivovat?")> Emploee_AlreadyExistsArchived_Activate = 1143
    <Description("Karta zaměstnance s tímto rodným číslem již existuje.")> Emploee_AlreadyExists = 1144
    <Description("Karty mají rozdílné nastavení evidování sériových čísel. Převádět lze pouze mezi kartami, která mají toto nastavení stejné.")> CatalogItem_ConfigurationForSeralNumbersDiffers = 1145
    <Description("Pro odblokování kasy požádejte uživatele: ")> CashDesk_BlockedByUser_AskForUnblocking = 1146
    <Description("Katalogová karta nemá žádného dodavatele a nelze tak vytisknout štítek na zboží.")> CatalogItem_NoSuppliers_CanNotPrintLabel = 1147
    <Description("Lze změnit pouze odběratele se stejným státem.")> Partners_OnlySameCountryCanSwap = 1148
    <Description("Označte položky pouze jednoho dodavatele.")> Provide_OneSupplierItemsOnly = 1149
    <Description("Maximální výše slevy/přirážky je 9999%. Rabat bude upraven na nejvyšší přípustnou hodnotu.")> Discount_MaxIs9999Percent_Changed = 1150
    <Description("Musí být označeny výdejky jednoho zákazníka.")> Selection_SelectOnlyOneCustomerItems = 1151
    <Description("Musíte vybrat formát exportu.")> Provide_ExportFormat = 1152
    ''' <summary>
    ''' ReturnDoc_MSG001 to MSG003 give three reasons a return note cannot be made straight from a
    ''' document: an item already partly returned (1153), services or other non-goods items (1154),
    ''' and returned items with a negative quantity (1155). Each text states the allowed case after
    ''' the reason.
    ''' </summary>
    <Description("Mezi vybranými položkami se nachází položka, která již byla alespoň z části vrácena.Přímo z dokladu lze vytvořit zpětný list pouze na kompletní vydané množství.")> ReturnDoc_MSG001 = 1153
    <Description("Mezi vybranými položkami se nachází služby nebo jiné nezbožové položky.Přímo z dokladu lze vytvořit zpětný list pouze na zboží.")> ReturnDoc_MSG002 = 1154
    <Description("Mezi vybranými položkami se nachází vrácené položky.Na položky se záporným množstvím nelze vystavit zpětný list.")> ReturnDoc_MSG003 = 1155
    ''' <summary>
    ''' This text announces the lowest date allowed for a cash document, and the date is
    ''' appended after ": ".
    ''' </summary>
    <Description("Doklad byl změněn. Přejete si doklad přeúčtovat?")> Document_TypeChanged_ProcessAccounting_ChangesWillBeOverriden = 1156
    <Description("Je potřeba vytvořit sektor/y.")> WMS_CreateSectors = 1157
    <Description("Takový sektor již existuje.")> WMS_Sectors_SectorAlreadyExists = 1158
    <Description("Taková skupina sektorů již existuje.")> WMS_Sectors_SectorGroupAlreadyExists = 1159
    <Description("Na tomto skladě již existuje stejná pozice.")> WMS_LocationAlreadyExist = 1160
    <Description("Na základě zadaných pravidel nebyla vytvořena žádná objednávka.")> Order_BasedOnGivenRulesNoOrderCreated = 1161
    <Description("Nalezeny položky s nulovou cenou. Přesto uložit?")> SavingChanges_ItemsWithouPriceFound_Continue = 1162
    <Description("Chyba stažení nahrávky na disk.")> VoiceRecord_DownloadFailed = 1163
    <Description("Nastavení importu není správné. Import nelze spustit.")> Import_InvalidConfiguration = 1164
    <Description("Nejnižší datum zavedení pokladního dokladu je: ")> Document_NewestDateIs = 1165
    <Description("Zadejte body.")> Provide_Points = 1166
    <Description("Zadejte čeprané body.")> Provide_UsedPoints = 1167
    <Description("Žádné registrované emaily k odeslání newsletteru.")> Provide_EmailsForNewsletter = 1168
    <Description("Některé doklady jsou uhrazeny tímto zápočtem. Zápočet bude uložen.")> Offseting_SomeDocumentsAssociated_Saving = 1169
    <Description("Některé nebo všechny položky jsou právě zpracovávány jiným uživatelem. Operaci nelze dokončit.")> Items_ProcessedByAnotherUser_CanNotContinue = 1170
    <Description("Některé položky jsou pozastaveny a není možné je dále zpracovat.")> Items_ArePaused = 1171
    <Description("Některé položky převodníku dodavatele nelze exportovat. Budou exportovány jen položky, které exportovat lze.")> Minicross_ItemExportLimited = 1172
    ''' <summary>
    ''' This text and Items_InsufficientQuantity_SupervisorAccessRequired (1174) open with the same
    ''' sentence about short stock or a missing stock price. Code 1173 asks whether to go on. Code
    ''' 1174 refuses unless the items are fixed or an administrator writes them. The choice between
    ''' them decides whether the user may proceed.
    ''' </summary>
    <Description("Některé položky nejsou skladem v dostatečném množství nebo nemají skladovou cenu. Pokračovat ve zpracování?")> Items_InsufficientQuantity_ContinueProcessing = 1173
    <Description("Některé položky nejsou skladem v dostatečném množství nebo nemají skladovou cenu. V takovém případě je položky potřeba opravit nebo musí zápis provést člen skupiny správců.")> Items_InsufficientQuantity_SupervisorAccessRequired = 1174
    ''' <summary>
    ''' A yes answer takes the selected items out of the return list they already belong to and
    ''' assigns them to the new one.
    ''' </summary>
    <Description("Některé z vybraných položek ,jsou již přiřazeny k jinému zpětnému listu dodavateli. Přejete si tyto položky z původního soupisu vyjmout a přiřadit k novému soupisu?")> Items_AssociatedToAnotherReturnDoc_Reassociate = 1175
    <Description("Některý ze zpětných listů dosud nebyl zapsán na sklad.")> ReturnDoc_SomeNotWritenToWarehouse = 1176
    <Description("Nelze archivovat položku dokud není uložená.")> CanNotArchiveItemBeforeSave = 1177
    <Description("Nelze fakturovat interní výdejky.")> DeliveryNote_InternalCanNotHaveInvoice = 1178
    <Description("Nelze identifikovat zdrojový sklad pro návrh převodu.")> Transfer_CanNotIdentifyWarehouse = 1179
    <Description("Nelze převest peníze do vlastní pokladny.")> CashDesk_CanNotTransferToOwn = 1180
    <Description("Nelze přidat katalogové číslo ale pouze OE číslo.")> OnlyOENumberCanBeAdded = 1181
    <Description("Nelze sloučit jednu kartu.")> Merge_CanNotMergeOneItem = 1182
    <Description("Nelze sloučit stejné výrobce")> CanNotMergeSameManufacturers = 1183
    <Description("Nelze stornovat doklad, ke kterému je již vystaven dobropis nebo jiný opravný daňový doklad.")> Document_AssociatedToCorrection_CanNotCancel = 1184
    <Description("Nelze uložit stejný login a heslo pro eshop více zákazníkům.")> Ecommerce_CanNotStoreSameLoginForDifferentCustomers = 1185
    <Description("Nelze upravovat položky čerpané jako sleva v dokladu.")> Document_CanNotEditDiscountItems = 1186
    <Description("Nelze vložit položky do dokladu odeslaného přes EET.")> Document_CanNotEditDocumentPrintedViaEET = 1187
    ''' <summary>
    ''' The text refuses to issue more than is in stock and offers to order the rest. With 3 in
    ''' stock and 5 requested, the quantity left to order is 2.
    ''' </summary>
    <Description("Nelze vydat větší množství než je právě skladem. Objednat zbývající množství?")> Delivery_InsufficientQuantity_OrderRemainingQuantity = 1188
    <Description("Doklad zapsán do fiskální paměti na jiné pracovní stanici tedy je potřeba provést storno na stanici: ")> CashRegister_CanNotCancelOnDifferentStation = 1189
    <Description("Zadejte odpisovou skupinu.")> Provide_WriteOffGroup = 1190
    <Description("Nenalezeno žádné WIA kompatiblní zařízení.")> WIADevice_NotFound = 1191
    <Description("x")> x = 1192
    <Description("Zadejte dopravce.")> Provide_TransportService = 1193
    <Description("Zadejte sektor.")> Provide_Sector = 1194
    <Description("Zadejte pozici.")> Provide_Position = 1195
    <Description("Zadejte katalogou kartu k vrácení.")> Provide_CatalogItemToReturn = 1196
    <Description("Zadejte vazbu na dodací list")> Provide_DeliveryNoteAssociation = 1197
    <Description("Obchodní případ byl změněn. Přejete si všechny položky poptávky zahrnout no nově zvoleného obchodního případu?")> BusinessCase_Changed_MoveItemsToNew = 1198
    <Description("Objednávka byla odeslána pomocí EDI. Objednávku nelze měnit.")> Order_EDIProcessed_EditDisabled = 1199
    <Description("Objednávka je již částečně nebo kompletně zpracovaná a nelze u ní měnit měnu ani kurz.")> Order_Processed_EditDisabled = 1200
    <Description("Objednávka je meziskladová a nelze do ní již importovat položky.")> Order_Internal_EditExRateDisabled = 1201
    <Description("Objednávka je nastavena jako skladová. Nastavit položky aby neblokovaly sklad?")> Order_SetAsWarehouse_DisableRezervations = 1202
    <Description("Objednávka je odeslaná a nelze měnit její položky.")> Order_Sent_CanNotEditItems = 1203
    ''' <summary>
    ''' Order_IsPaidInAdvance_IssueInvoice (1204) asks for a tax document, and 1205 asks for a
    ''' separate tax document.
    ''' </summary>
    <Description("Objednávka je zaplacená předem. Vystavte daňový doklad.")> Order_IsPaidInAdvance_IssueInvoice = 1204
    <Description("Objednávka je zaplacená předem. Vystavte samostatný daňový doklad.")> Order_IsPaidInAdvance_IssueSeparateInvoice = 1205
    <Description("Objednávka musí být zaplacena předem.")> Order_NeedsToBePaidInAdvance = 1206
    ''' <summary>
    ''' This member and Order_SetAsWarehouse_DisableRezervations (1202) are mirror questions. Code
    ''' 1202 offers to stop the items of a warehouse order from blocking stock. This one offers to
    ''' make the items block stock on an order that is not set as a warehouse order.
    ''' </summary>
    <Description("Objednávka není nastavena jako skladová, přesto má položky neblokující sklad. Nastavit aby položky blokovaly sklad?")> Order_NotSetAsWarehouse_EnableRezervations = 1207
    <Description("Objednávka je ovlivňována platební bránou. Přesto změnit stav objednávky?")> Order_AssociatedToPaymentGateway_ChangeAnyway = 1208
    <Description("Objednávku lze vygenerovat pouze pro položky jednoho dodavatele.")> Order_OneSupplierMustBeSelected = 1209
    <Description("Objednávku lze zaplatit jen v zálohové faktuře.")> Order_CanSettleOnlyAdvanceInvoice = 1210
    <Description("Objednávku nelze uložit. Pokračovat v tisku?")> Order_CanNotSave_PrintAnyway = 1211
    ''' <summary>
    ''' These are three release questions: release and confirm items (1212), release orders (1213)
    ''' and release items (1214).
    ''' </summary>
    <Description("Opravdu chcete uvolnit + potvrdit vybrané položky?")> ReleaseAndConfirm_SelectedItems = 1212
    <Description("Opravdu chcete uvolnit vybrané objednávky?")> Release_SelectedOrders = 1213
    <Description("Opravdu chcete uvolnit vybrané položky?")> Release_SelectedItems = 1214
    <Description("Opravdu chcete zrušit vazbu objednávky na zálohovou fakturu?")> RemoveAssociationToAdvanceInvoice = 1215
    <Description("Provést aktualizaci uzávěrky skladu?")> Process_WarehouseClosingUpdate = 1216
    <Description("Provést sloučení zvolené katalogové karty včetně všech souvisejících záznamů?")> Process_MergeWithAssociatedRecords = 1217
    <Description("Opravdu si přejete nahradit výrobce ?")> ReplaceManufacturer = 1218
    ''' <summary>
    ''' Four flag questions form two pairs: unset (1220) and set (1222) the do-not-order flag, and
    ''' unset (1221) and set (1223) the do-not-reserve flag. Order_CancelAllItems (1219) sets every
    ''' item of the marked orders as cancelled and touches neither flag.
    ''' </summary>
    <Description("Nastavit všechny položky označených objednávek jako zrušené?")> Order_CancelAllItems = 1219
    <Description("Zrušit příznak neobjednávat na vybraných položkách?")> Order_UnmarkItemsAsNotToOrder = 1220
    <Description("Zrušit příznak nerezervovat na vybraných položkách?")> Order_UnmarkItemsAsNotToReserve = 1221
    <Description("Nastavit příznak neobjednávat na vybraných položkách?")> Order_MarkItemsAsNotToOrder = 1222
    <Description("Nastavit příznak nerezervovat na vybraných položkách?")> Order_MarkItemsAsNotToReserve = 1223
    <Description("Spárovat vybranou platbu s vybraným dokladem?")> Document_PairPayment = 1224
    <Description("Zrušit vazbu na doklad?")> Document_RemoveAssociation = 1225
    <Description("Vytisknout k vybraným katalogovým kartám cenovky? Počet:")> Print_PriceLabels_Count = 1226
    <Description("Zrušit slevu u všech položek dokladu?")> Document_RemoveDiscountFromAllItems = 1227
    <Description("Zrušit u vybraných karet slevy v cenových hladinách?")> CatalogItem_RemoveDiscountForSelection = 1228
    <Description("Zrušit u vybraných karet všechny obrázky a fotografie?")> CatalogItem_RemoveImagesForSelection = 1229
    <Description("Otevřít směnu?")> CashRegister_OpenWorkday = 1230
    ''' <summary>
    ''' Selection_IsNotDeliveryNote (1231) refuses. Selection_IsNotDeliveryNote_Continue (1232) has
    ''' the same first sentence and asks whether to go on.
    ''' </summary>
    <Description("Označený záznam není příjemka.")> Selection_IsNotDeliveryNote = 1231
    <Description("Označený záznam není příjemka. Přejete si pokračovat?")> Selection_IsNotDeliveryNote_Continue = 1232
    <Description("Podskupina již existuje ve skupině existuje.")> SubGroup_AlreadyExistsInGroup = 1233
    <Description("Pokoušíte se objednat položky z podskladu. Pokračovat v objednávce?")> Order_MakeFromSubWarehouse_Continue = 1234
    <Description("Převod v jediné skladové kartě není možný.")> Transfer_OnSameCardDenied = 1235
    <Description("Zadejte číslo příjmového dokladu dodavatele.")> Provide_CashDocumentNumber = 1236
    ''' <summary>
    ''' The text ends in "Položka:" with no space, so an appended item identifier needs a leading
    ''' space.
    ''' </summary>
    <Description("Položka byla změněna jiným uživatele. Aktualizujte seznam. Položka:")> ItemChangedByAnotherUser_RefreshList_Info = 1237
    <Description("Položka není zapsána na sklad a nelze ji tedy převést do jiné příjemky.")> Item_NotWrittenToWarehouse_CanNotMoveToAnotherDeliveryNote = 1238
    <Description("Položka je jen pro čtení. Položku nelze měnit.")> Item_IsReadOnly = 1239
    <Description("Položka je již částečně nebo úplně zpracovaná a nelze ji přesunout do jiné objednávky.")> Item_PartialyOrCompletelyProcessed_CanNotMoveAnywhere = 1240
    <Description("Položka je již zapsána na reklamačním skladu. Položku nelze zapsat podruhé.")> Transfer_ItemCanNotSaveTwice = 1241
    <Description("Položka je již zpracována.")> Item_AlreadyProcessed = 1242
    <Description("Položka je nastavena jako odkup a nelze k ní vystavit dobropis.")> Item_SetAsPurchase_CanNotIssueCorrection = 1243
    <Description("Položka již byla posuzována. Pokračovat?")> Item_AlreadyEvaluated_Continue = 1244
    <Description("Pro vystavení dobropisu musí mít položka zvoleno řešení VRATKA (dobropis).")> Item_MustBeSetToReturnWithCorrection = 1245
    <Description("Položku bez prodejní ceny nelze přidat do košíku.")> Item_HasNoSellPRice_CanNotAddToBasket = 1246
    <Description("Položka nemá přímou vazbu na položku původního dokladu a zároveň není vytvořena příjemka na sklad vráceného zboží. Nejdříve k položce vytvořte příjemku na sklad vráceného zboží.")> Item_HasNoAssociationToOriginItemAndDeliveryNoteToReturnWarehouse = 1247
    <Description("Položka není zapsána na sklad vráceného zboží. Položku je nejdříve potřeba zapsat na sklad vráceného zboží.")> Item_NotWrittenToReturnWarehouse_WriteItemFirst = 1248
    <Description("Skladový převod nelze provést pokud položky nejsou přijmuty na sklad.")> Items_NotWrittenToWarehouse_TransferFailed = 1249
    ''' <summary>
    ''' This text concerns the receiving side ("příjem") and
    ''' Transfer_ToMakeTransferInWarehouseMustBe the issuing side ("výdej"). Pick them by text.
    ''' Both expect the warehouse name after ": ".
    ''' </summary>
    <Description("Nelze provést naskladnění pokud nejsou položky vyskladněny.")> Items_NotTakenIn_CaNotTakeOut = 1250
    ''' <summary>
    ''' RCRule_1_NotDefined (1251) and RCRule_2_NotDefined (1252) differ only in the rule name shown
    ''' in parentheses, RC1 or RC2.
    ''' </summary>
    <Description("Pravidlo pro výpočet referenční ceny (RC1) není nastaveno.")> RCRule_1_NotDefined = 1251
    <Description("Pravidlo pro výpočet referenční ceny (RC2) není nastaveno.")> RCRule_2_NotDefined = 1252
    ''' <summary>
    ''' Document_SomeItemsNotWrittenToWarehouse (1253) only reports. Code 1254 adds a question
    ''' asking whether to write the items now.
    ''' </summary>
    <Description("Pro některé položky dokladu není proveden zápis na sklad.")> Document_SomeItemsNotWrittenToWarehouse = 1253
    <Description("Pro některé položky dokladu není proveden zápis na sklad. Zapsat nyní?")> Document_SomeItemsNotWrittenToWarehouse_WriteNow = 1254
    <Description("Pro EDI přenos z distribučního je potřeba zadat požadované množství do pole k objednání a dodavatel musí tuto možnost podporovat.")> EDI_ForTransferFromDistributionStockMustBeProvidedQtyAndFunctionMustBeSupported = 1255
    <Description("Označte pouze dodací listy se stejným odběratelem i příjemcem.")> Provide_OneSupplierAndRecipientDocuments = 1256
    <Description("Ke zvolené směrnici již nelze přidat podsměrnici.")> Directives_CanNotAddSupdirective = 1257
    <Description("Pro vytvoření příkazu musí být všechny označené doklady ve stejné měně platby.")> BankingOrder_DocumentsMustBeInSameCurrency = 1258
    <Description("Pro zápis převodu (příjem) musíte být na skladě: ")> Transfer_ToMakeTransferOutWarehouseMustBe = 1259
    <Description("Pro zápis převodu (výdej) musíte být na skladě: ")> Transfer_ToMakeTransferInWarehouseMustBe = 1260
    <Description("Provést zápis inventárních rozdílů?")> Process_InventaryDifferences = 1261
    <Description("Předmět musí být vyplněn.")> Provide_Subject = 1262
    ''' <summary>
    ''' Both closing questions end in ": " and expect a date after them: 1263 for a daily closing
    ''' and 1264 for a monthly one.
    ''' </summary>
    <Description("Provést denní uzávěrku ke dni: ")> Process_DailyClosingToDay = 1263
    <Description("Provést měsíční uzávěrku ke dni: ")> Process_MonthlyClosingToDay = 1264
    ''' <summary>
    ''' The quantity 1 is part of the literal text, so the question always speaks of one piece,
    ''' whatever quantity the reclamation involves.
    ''' </summary>
    <Description("Přejete si vybranou reklamaci převést v počtu 1 z hlavního skladu na sklad reklamací?")> Reclmation_TransferFromMainWarehouseInQty = 1265
    <Description("Vytisknout nákladové listy? Počet:")> Print_PackingLists_ItemsCount = 1266
    <Description("Nelze generovat manifest při omezení formuláře na zákazníka.")> Manifest_NotAbleToGenerateManifestBecauseOfSelectedCustomer = 1267
    <Description("Vytvořit faktury k vybraným zákazníkům?")> Processs_InvoicesForSElectedCustomers = 1268
    <Description("Vytvořit karty majetku?")> Create_EstateCards = 1269
    <Description("Zapsat hotovostní úhradu do Vaší pokladny?")> CashDesk_SaveToYours = 1270
    <Description("Přejímka obsahuje částečně přejaté položky. Rozdělit položky?")> CheckList_ContaintPartialyWrittenItems_SplitItems = 1271
    <Description("Přesunout označené položky do objednávky jiného dodavatele?")> Order_MoveSelectedToAnotherSupplierOrder = 1272
    <Description("Při zapnutém doplňování verze Tecdoc nesmí být tato prázdná.")> Import_ProvideTecDOCVersion = 1273
    <Description("Příjem je proveden, ale převod obsahuje rozdíly. Pro dokončení je potřeba provést korekci převodu.")> Transfer_RequireCorrection = 1274
    ''' <summary>
    ''' The text ends in ": ", and the trailing space separates the value appended after it.
    ''' </summary>
    <Description("Přijmout položku na sklad: ")> WriteItemToWarehouse = 1275
    <Description("Cenu nelze použít pokud je původní položka a položka košíku v jiné měně.")> Basket_OriginalAndNewItemCurrencyDiffer_PriceNotAplicable = 1276
    <Description("Neplatná reference.")> InvalidReferrence = 1277
    <Description("Rodné číslo nebo jiné identifikační číslo musí mít 6 až 16 znaků.")> Provide_PersonalID6To16Chars = 1278
    <Description("Sortiment již v podskupině existuje.")> Sortiment_AlreadyExistsInGroup = 1279
    <Description("Součet dodaného a zrušeného množství nemůže být větší než objednané množství. Provést korekci?")> Validation_SumOfDeliveredAndCanceledCanNotBeGreaterThanOrdered_DoCorrection = 1280
    <Description("Tato vázaná položka je nastavena pro katalogovou kartu a není možné ji editovat zde. Tuto položku lze editovat v katalogové kartě.")> CatalogItem_SurchargeSetForMainCard_EditInMainCardInstead = 1281
    <Description("Bankovní účet již existuje.")> Partner_BankAccountAlreadyExists = 1282
    <Description("Přes košík lze prodávat pouze karty zboží nebo služeb.")> Basket_ItemTypeCanNotBeAdded = 1283
    <Description("Prodejní cena položky je menší než nákupní cena položky.")> Warning_SellPriceIsLessThanPurchasePrice = 1284
    <Description("V systému je zavedena karta uživatele s tímto rodným číslem. Karta zaměstnanace bude vytvořena z této karty uživatele.")> Emploee_AlreadyExistsAndWillBeAssociated = 1285
    <Description("Ve některých objednávkách byly nalezeny položky s nulovou cenou. Přesto pokračovat?")> Orders_ItemsWithoutPriceFound_ContinueAnyway = 1286
    <Description("Ve výběru se nachází objednávka, která má být vydána kompletně, ale nemáte označeny všechny její položky.Pokud chcete vydat objednávku částečně, nastavte ji na 'Expedovat ihned'.")> Orders_SelectionDoesNotContainsAllItems_OrderSetAsExpediteCompleteOnly = 1287
    <Description("Vina musí být určena.")> Provide_Culprit = 1288
    ''' <summary>
    ''' All issue slips must be in the customer's invoicing currency, and a slip in another currency
    ''' needs its currency changed first. DeliveryNote_Issued_EditCurrencyAndExRateDisabled (899)
    ''' blocks that change once the slip is partly or fully invoiced.
    ''' </summary>
    <Description("Všechny výdejky musí být v měně fakturace zákazníka. U výdejek vystavených v jiné měně je potřeba nejprve měnu změnit.")> DeliveryNote_HaveBeInCustomerCurrency_OtherwiseChangeCurrencyFirst = 1289
    <Description("Pro duplikaci musí být složka přiřazena ke středisku.")> Folder_ForDuplicationHasToBeAssociatedToBranch = 1290
    <Description("Primární dodavatel je do seznamu srovnávaných dodavatelů zahrnut automaticky.")> PrimarySupplier_InvolvedAutomaticaly = 1291
    <Description("Zvolte konstrukční skupinu.")> Provide_VehicleConstructionGroup = 1292
    <Description("Zvolte model vozidla.")> Provide_VehicleModel = 1293
    <Description("Zvolte motorizaci.")> Provide_VehicleEngine = 1294
    ''' <summary>
    ''' Unlocked (1295) and Unlock (1296) are the state and the action for the same lock. Locked
    ''' (1436) and Protect ("Blokováno", 1437) are further state labels.
    ''' </summary>
    <Description("Odemčeno")> Unlocked = 1295
    <Description("Odemknout")> Unlock = 1296
    <Description("Položka musí být posouzena (uznána).")> ReturnDoc_ItemNeedsToBeValidated = 1297
    <Description("Položka je součástí jiného dobropisu.")> Item_IsAssociatedToAnotherCorrection = 1298
    <Description("Tento zákazník má preferuje odběr na dodací listy.Přesto přidat do již existujícího daňového dokladu?")> Customer_PrefferesDeliveryNotes_AssociateWithInvoiceAnyway = 1299
    <Description("Zvolte typ vozidla.")> Provide_VehicleType = 1300
    <Description("Zvolte výrobce vozidla.")> Provide_VehicleManufacturer = 1301
    <Description("Původní doklad, ze kterého je vytvořen tento storno doklad, nebyl zapsán do fiskálního modulu a nelze ho tisknout.")> OriginalDocumentNotWrittenToFiscal_CanNotProcessPrint = 1302
    <Description("Zvolte zálohovu fakturu.")> Provide_AdvanceInvoice = 1303
    <Description("Kurz pro zvolenou měnu a období již existuje.")> Info_ExRateAlreadyExists = 1304
    <Description("Požadovaný kurz není k dispozici.")> ExRate_RequiredNotAvailable = 1305
    <Description("Položku nelze odstranit z neznámého důvodu.")> Delete_Failed_UnknownReason = 1306
    ''' <summary>
    ''' Export_Finished_FileName ends in "Soubor:" with no space, so an appended file name needs a
    ''' leading space. Export_Finished (1307) and Export_Completed (294) are the forms without a
    ''' file name.
    ''' </summary>
    <Description("Export je hotov.")> Export_Finished = 1307
    <Description("Export je hotov. Soubor:")> Export_Finished_FileName = 1308
    <Description("FTP spojení navázáno.")> FTP_ConnectionSucceeded = 1309
    ''' <summary>
    ''' Provide_DateValidTo (1310) has the lower code and Provide_DateValidFrom (1311) the higher
    ''' one. The codes do not follow the order of the range.
    ''' </summary>
    <Description("Zadejte koncové datum.")> Provide_DateValidTo = 1310
    <Description("Zadejte počáteční datum.")> Provide_DateValidFrom = 1311
    <Description("Není určen způsob úhrady")> Provide_PaymentType = 1312
    <Description("Není zadán název skriptu.")> Provide_ScriptName = 1313
    <Description("Není zadán název sortimentu.")> Provide_Sortiment = 1314
    <Description("Neplatný připojovací script.")> ConnectionScript_Invalid = 1315
    <Description("Tuto položku nelze editovat.")> Item_CanNotBeEdited = 1316
    <Description("Tuto položku nelze odstranit.")> Item_CanNotBeDeleted = 1317
    <Description("Zdrojová a cílová struktura jsou shodné.")> SourceAndDestinationStructuresEqual = 1318
    <Description("Získat ze skeneru.")> ObtainFromScanner = 1319
    <Description("Položka má vazbu na další dokument a nelze ji odstranit.")> Item_AssociatedToAnotherDocument_DeleteFailed = 1320
    <Description("Inventura je uzavřena a nelze odstranit.")> Incentory_ClosedAndCanNotBeDeleted = 1321
    <Description("Konfigurace služby BaseLinker není v pořádku. Zkontrolujte nastavení vybrané služby BaseLinker.")> BaseLinker_InvalidConfiguration = 1322
    <Description("Zvolte pouze jednoho uživatele.")> Provide_OneUserOnly = 1323
    <Description("Označte dokaldy jednoho partnera.")> Provide_DocumentsFromOnePartner = 1324
    <Description("Jste na poslední podporované hodnotě.")> ReachedMaximumSupportedValue = 1325
    <Description("Jste na první podporované hodnotě.")> ReachedMinimumSupportedValue = 1326
    ''' <summary>
    ''' Login, password and PIN all state a minimum of 4 characters: this member,
    ''' Credentials_Provide4CharsForLogin and Credentials_Provide4CharsForPIN. A 3-character
    ''' value gets the message.
    ''' </summary>
    <Description("Karta je v eshopovém košíku některého zákazníka. Takovou kartu nelze odstranit.")> CatalogItem_AssociatedToCustomerBasket_DeleteFailed = 1327
    ''' <summary>
    ''' Codes 1330 to 1334 each give one reason, in parentheses, why a record cannot be deleted: an
    ''' associated record, documents, an e-shop basket, licences or orders. A record that appears in
    ''' both an order and a document fits two of them.
    ''' </summary>
    <Description("Karta má vazbu na skladové karty s pohybem, vyskytuje se v objednávce zákazníka nebo v objednávce u dodavatele. Takovou kartu nelze odstranit.")> CatalogItem_AssociatedToOrder_DeleteFailed = 1328
    <Description("Kartu tohoto uživatele nelze odstranit protože má vazbu na záznamy v systému. Kartu lze pouze archivovat.")> User_AssociatedToRecords_DeleteFailed = 1329
    <Description("Nelze odstranit (přidružený záznam).")> Delete_CanNotProcess_AssociatedRecord = 1330
    <Description("Nelze odstranit (obsaženo v dokladech).")> Delete_CanNotProcess_AssociatedDocument = 1331
    <Description("Nelze odstranit (obsaženo v eshopovém košíku).")> Delete_CanNotProcess_AssociatedShopBasket = 1332
    <Description("Nelze odstranit (obsaženo v licencích).")> Delete_CanNotProcess_AssociatedLicence = 1333
    <Description("Nelze odstranit (obsaženo v objednávkách).")> Delete_CanNotProcess_AssociatedOrder = 1334
    ''' <summary>
    ''' This text covers a new password that does not match its confirmation.
    ''' Credentials_Provide4CharsForPassword (1336) is the separate length check.
    ''' </summary>
    <Description("Nové heslo a potvrzení se neshodují.")> Credentials_IncorrectPasswordAndConfirmation = 1335
    <Description("Nové heslo musí mít nejméně 4 znaky.")> Credentials_Provide4CharsForPassword = 1336
    <Description("Nové uživatelské jméno musí mít nejméně 4 znaky.")> Credentials_Provide4CharsForLogin = 1337
    <Description("Zadejte požadované parametry.")> Provide_RequiredParamaters = 1338
    <Description("Zadejte čas konce směny.")> Provide_WorkDayEndTime = 1339
    <Description("Zadejte čas začátku směny.")> Provide_WorkDayStartTime = 1340
    <Description("Zadejte název podskupiny.")> Provide_SubcategoryName = 1341
    <Description("Zadejte týdenní délka úvazku.")> Provide_WorkDayLasting = 1342
    <Description("Při vložění se dotázat na odstranění souboru z původního umístění")> DMS_AskForDeleteSourceFile = 1343
    <Description("Zadejte číslo příjemce SMS.")> Provide_RecipientPhone = 1344
    ''' <summary>
    ''' The digit-count texts for a queue (1345), an IVR code (1347) and a line (1349) defer to the
    ''' exchange's settings and name no number. Codes 1346 and 1348 cover a duplicate queue and a
    ''' duplicate IVR code.
    ''' </summary>
    <Description("Zadejte číslo fronty se správným počtem číslic. (dle nastavení telefonní ústředny)")> PBX_InvalidQueueNumber = 1345
    <Description("Fronta již existuje.")> PBX_QueueNoAlreadyExists = 1346
    <Description("Zadejte IVR kód se správným počtem číslic. (dle nastavení telefonní ústředny)")> PBX_InvalidIVRNumber = 1347
    <Description("IVR kód již existuje.")> PBX_IVRNoAlreadyExists = 1348
    <Description("Zadejte číslo pobočky se správným počtem číslic. (dle nastavení telefonní ústředny)")> PBX_InvalidLineNuber = 1349
    <Description("Zadejte validní číslo fronty.")> Provide_ValidQueueNumber = 1350
    <Description("Zadejte validní IVR kód.")> Provide_ValidIVRNumber = 1351
    <Description("Zadejte mezinárodní telefonní předvolbu.")> Provide_ValidInternationalPrefix = 1352
    <Description("Zadejte národní telefonní předvolbu.")> Provide_ValidNaionalPrefix = 1353
    ''' <summary>
    ''' A TCP port number is a 16-bit value from 0 to 65535. The text asks only for a valid port and
    ''' names no range.
    ''' </summary>
    <Description("Zadejte validní TCP port.")> Provide_ValitTCPPort = 1354
    <Description("Zadejte prosím dobu trvání přestávky.")> Provide_BreakLasting = 1355
    <Description("Zadejte prosím název přestávky.")> Provide_BreakName = 1356
    <Description("Naní zadáno jméno počítače, tuto pobočku nebude možno zaregistrovat do skupiny.")> ComputerNameNotProvided_CanNotRegister = 1357
    <Description("Zadejte nové uživatelské jméno.")> Provide_NewUserName = 1358
    <Description("Probíhá skenování.")> Scan_PageInProgress = 1359
    <Description("Spustit automatickou aktualizaci zjednodušených pozic?")> Process_AutomatedSimplifiedLocationUpdate = 1360
    <Description("Název již existuje. Sloučit názvy?")> NameAlreadyExists_ProcessMerge = 1361
    <Description("Tento dialog nelze zrušit.")> Dialog_CancelNotSpported = 1362
    <Description("Uživatel nemá vytvořen žádný přihlašovací účet. Vytvořit účet nyní?")> Credentials_UserAccountNotFound_CreateAccount = 1363
    <Description("Test pokladní zásuvky dokončen. Pokud se pokladní zásuvka neotevřela, zkontrolujte nastavení.")> CashDesk_TestFinished_InNotOpenCheckConfiguration = 1364
    ''' <summary>
    ''' Codes 1365 to 1369 confirm a change and each names which credential changed: the login name,
    ''' the PIN, the cash-desk password, the confirmation password or the login password.
    ''' </summary>
    <Description("Uživatelské jméno bylo změněno.")> Credentials_LoginChanged = 1365
    <Description("Váš PIN byl změněn.")> Credentials_PINChanged = 1366
    <Description("Vaše heslo pro pokladnu bylo změněno.")> Credentials_CashDeskPasswordChanged = 1367
    <Description("Vaše heslo pro potvrzení bylo změněno.")> Credentials_ConfirmationPasswordChanged = 1368
    <Description("Vaše přihlašovací heslo bylo změněno.")> Credentials_PasswordChanged = 1369
    <Description("Zvolte číselnou řadu.")> Provide_DocumentLine = 1370
    <Description("Vypnuli jste import stavu dodavatele. Vypnout také aktivní naplánovanou úlohu?")> Supplier_AvailabilityImportDeactivated_DeactivateTask = 1371
    <Description("Výdej zboží z vedlejších skladů není povolen.")> Warehouse_ExpeditionFromSubwarehousesDisabled = 1372
    <Description("Zadané jméno počítače je přiřazeno k jiné pobočce.")> Provided_ComputerName_AssociatedToAnotherBranch = 1373
    <Description("Zadejte platný časový interval.")> Provide_ValidTimeInterval = 1374
    ''' <summary>
    ''' The base (counter) price level is refused deletion without any condition.
    ''' Prices_LevelAssociatedToCustomers_CanNotDelete (1388) refuses deleting a level that is still
    ''' assigned to customers.
    ''' </summary>
    <Description("Základní (pultovou) cenovou hladinu nelze odstranit.")> Prices_BaseLevelCanDeleteProhibited = 1375
    <Description("Záloha byla obnovena.")> Backup_Restored = 1376
    <Description("Záloha byla vytvořena.")> Backup_Created = 1377
    <Description("Soubor se nepodařilo vložit do databáze.")> File_ImportFailed = 1378
    <Description("Zkontrolujte nastavení DPI a další paramatry. Hodnota je mimo očekávaný rozsah.")> Scan_CheckDPIAndOtherConfiguration = 1379
    <Description("Tento sklad není prázdný nebo obsahuje podsklady a nelze ho tedy odstranit.")> Delete_CanNotProcess_WarehouseNotEmpty = 1380
    <Description("Test FTP spojení proběhl úspěšně.")> FTP_ConnectionTestSucceeded = 1381
    ''' <summary>
    ''' A rate of exactly 1.0 with a differing currency is only questioned, not refused, so the
    ''' user can still save.
    ''' </summary>
    <Description("Test FTP spojení se nezdařil.")> FTP_ConnectionTestFailed = 1382
    <Description("Uložit změnu výrobce a spustit úpravy v katalogových kartách a pravidlech pro převodníky dodavatelů?")> Catalog_SaveNewManufacturerAndProcessRuleChanges = 1383
    ''' <summary>
    ''' The coefficient must be greater than or equal to 1: 1.0 passes and 0.95 fails.
    ''' Provide_SellKoeficientGreaterOrEqualToOne states the same bound for the sell side.
    ''' </summary>
    <Description("Z důvodu vzniku duplicit při se přejmenování některých položek neprovedlo.")> Warning_DueDuplicitySomeItemsNotOverwritten = 1384
    <Description("Označený záznam nelze odstranit z tohoto místa.")> Delete_CanNotProcess_FromThisLocation = 1385
    ''' <summary>
    ''' Document_CancelDocumentCanNtoBeCancelled (1386) and Document_CanNotMakeCancelForCancel
    ''' (1396) refuse the same thing in different words: a cancellation document cannot itself be
    ''' cancelled.
    ''' </summary>
    <Description("Storno doklad nelze stornovat.")> Document_CancelDocumentCanNtoBeCancelled = 1386
    <Description("Platbu v hotovosti u dopravy nelze vypnout protože je přiřazená k některým zákazníků.")> Transport_PaymentMethodAssociatedToCustomers_RemoveAssociationFirst = 1387
    <Description("Cenová hladina je přiřazena některým zákazníkům a nelze ji odstranit.")> Prices_LevelAssociatedToCustomers_CanNotDelete = 1388
    <Description("Karta je již přiřazená k uživateli: ")> KeyCard_AlreadyAssociated_User = 1389
    <Description("Do souboru typu excel (2003,2007) lze bezpečně exportovat maximálně 20 000 záznamů. Přesto pokračovat?")> Export_ExcelLimitOverload_Continue = 1390
    <Description("Kurz je nastaven na 1.0 ale měna úhrady je jiná než měna dokladu. Přesto uložit?")> Payment_ExRateSetToOneButCurrencyDiffers_SaveAnyway = 1391
    <Description("Výběr obsahuje blokované pozice.")> Selections_ContainsLockedLocation = 1392
    <Description("Zadejte nákupní koeficient větší nebo roven 1.")> Provide_PurchaseKoeficiane_GraterOrEqualOne = 1393
    <Description("K dobropisu nelze vytvořit dobropis.")> Document_CanNotMakeCorrectionForCorrection = 1394
    <Description("K dobropisu nelze vytvořit kopii.")> Document_CanNotMakeCopyForCorrection = 1395
    <Description("Ke storno dokladu nelze vytvořit storno doklad.")> Document_CanNotMakeCancelForCancel = 1396
    <Description("Zadejte prodejní koeficient větší nebo roven 1.")> Provide_SellKoeficientGreaterOrEqualToOne = 1397
    <Description("Číslo služby nenalezeno.")> ServiceItem_NotFound = 1398
    ''' <summary>
    ''' The text reports only that a date falls in a closed accounting period. The
    ''' Document_WithinLockedPeriod_* texts also say what is blocked.
    ''' </summary>
    <Description("Datum se nachází v uzavřeném účetním období.")> DateInLockePeriod = 1399
    <Description("Koeficient pro zvolenou měnu již existuje.")> ExRate_KoeficientForCurrencyExists = 1400
    <Description("Navrhnout obchodní kurzy dle ČNB a přepsat existující?")> ExRate_SuggestAndOverwriteExistingAccordingToCNB = 1401
    <Description("Navrhnout obchodní kurzy a přepsat existující?")> ExRate_SuggestAndOverwriteExisting = 1402
    <Description("PIN musí mít nejméně 4 znaky.")> Credentials_Provide4CharsForPIN = 1403
    <Description("Položka zahrnuje vázané položky. Přejete si vázané položky odstranit z dokladu také?")> SelectedItem_HasAssociatedSurcharges_DeleteAlso = 1404
    <Description("Položku (není zažazeno) nelze editovat.")> Items_NotCategorized_CanNotBeEdited = 1405
    <Description("Položky mohou být přesouvány jen v rámci stejné úrovně.")> Items_CanBeMovedOnlyAtSameLevel = 1406
    <Description("Zadejte začátek a konec platnosti číselné řady.")> Provide_BeginAndEndDateOfDocLineValidity = 1407
    <Description("Zvolte poboček pomoci seznamu pro funkci zpětného volání.")> PBX_ProvideLinesForAutomatedCallBack = 1408
    <Description("Aktualizovat záznamy online z databáze TecDoc? ")> Catalog_ProcessOnlineUpdateFromTecDOC = 1409
    <Description("Výrobci aktualizováni. Počet: ")> TecDOC_UpdatedManufacturers_Count = 1410
    ''' <summary>
    ''' The rule stated is "not higher than your own", so an equal level passes. With your own level
    ''' at 3, setting 3 passes and setting 4 gets this text.
    ''' </summary>
    <Description("Nemůžete nastavit prověření větší než je vaše vlastní.")> Access_YouCanNotSetHigherSecurityLevelThanYours = 1411
    <Description("Zvolte typ řady (druh dokladu).")> Provide_LineType = 1412
    <Description("Nic ke zkopírování.")> NothingToCopy = 1413
    <Description("Vytvořit prázdnou kopii dokladu?")> Selection_Empty_CreateEmptyDocumentCopy = 1414
    <Description("Obnovit původní účtování?")> Accountig_RestoreDefault = 1415
    <Description("Odstranit související pokladní doklady?")> Delete_AssociatedCashDocuments = 1416
    <Description("Překročili jste maximální možný počet poboček k registraci tedy odeberte některé z poboček toto právo.")> PBX_MaximumLineCountExceeded_RemoveRegistrationRightToSomeOther = 1417
    <Description("Na tomto počítači není nakonfigurována čtečku bezkontaktních karet.")> KeyCard_NotConfiguredOnCurrentStation = 1418
    <Description("Popis importniho souboru (schema.ini) nenalezen.")> Import_SchemaFileNotFound = 1419
    <Description("Operace zrušena.")> Operation_Cancelled = 1420
    <Description("Chybná URL adresa.")> URL_InvalidLink = 1421
    <Description("Uložení se nezdařilo.")> Save_Failed = 1422
    <Description("ID větve nenalezeno.")> NodeIDNotFound = 1423
    <Description("Jiná probíhající operace.")> AnotherOperationInProgress = 1424
    ''' <summary>
    ''' Users_CanNotDeleteGroupWithActiveUsers (1425) refuses, and Users_DeleteSelecteGroup (1426)
    ''' asks first. The refusal fits a group with one or more active users.
    ''' </summary>
    <Description("Nelze odstranit skupinu, která obsahuje aktivní uživatele.")> Users_CanNotDeleteGroupWithActiveUsers = 1425
    <Description("Odstranit vybranou skupinu?")> Users_DeleteSelecteGroup = 1426
    <Description("Skladová karta obsahuje pohyby a nelze ji odstranit.")> StockCard_ContainsMovements_DeleteFailed = 1427
    <Description("Přidat chybějící příplatky?")> Surcharges_CreateFromAddMissing = 1428
    <Description("Reklamace je již zapsána na reklamační sklad a nelze odstranit.")> Delete_ReclamationProcessed_DeleteFailed = 1429
    <Description("Odemčení může provést pouze osoba:")> Users_UnlockAvailableOnlyFor_UserName = 1430
    <Description("Na vybraném dokladu je aktivní split payment! Bude přidan kód MPP.")> Document_SplitPaymentActive_AddingOPPCode = 1431
    <Description("Odebrat vybrané kódy OPP?")> Remove_SelectedOPPCodes = 1432
    ''' <summary>
    ''' The rule stated to the user is that a system-wide text blocks per-branch texts. The
    ''' system-wide value has to be deleted before a branch-specific one can be entered.
    ''' </summary>
    <Description("Text je určen pouze ke čtení. Máte nastavenu hodnotu pro celý systém, proto není možné zadat hodnotu pro konkrétní středisko. Pokud chcete nastavit pro každé středisko zvlášť, smažte nejprve text pro celý systém.")> XMLString_BranchWarningMessage = 1433
    ''' <summary>
    ''' Warning (1434) and Information (1435) are one-word labels without punctuation, suited to
    ''' captions rather than message bodies.
    ''' </summary>
    <Description("Upozornění")> Warning = 1434
    <Description("Informace")> Information = 1435
    ''' <summary>
    ''' This text tells the user that filtering and sorting act on the current page only, not on
    ''' the whole result.
    ''' </summary>
    <Description("Uzamčeno")> Locked = 1436
    <Description("Blokováno")> Protect = 1437
    ''' <summary>
    ''' Codes 1438 to 1440 cover printing a document that is already written in a module. Either a
    ''' copy is printed (1438, 1439) or copy printing is refused (1440). Codes 1439 and 1440 begin
    ''' with the same sentence.
    ''' </summary>
    <Description("Doklad je zapsán v eKasa modulu. Bude vytištěna kopie.")> Document_WrittenInEKasa_PrintingCopy = 1438
    <Description("Doklad je zapsán ve fiskální modulu. Bude vytištěna kopie.")> Document_WrittenInCashRegister_PrintingCopy = 1439
    <Description("Doklad je zapsán ve fiskální modulu. Tisk kopie není možný.")> Document_WrittenInCashRegister_PrintingCopyDenied = 1440
    <Description("Došlo k chybě při importu úhrad.")> Error_ImportPayments = 1441
    <Description("Doklad byl odeslán e-mailem.")> Document_SentByEmail = 1442
    <Description("Doklad je zapsán v EET modulu. Nelze provádět změny.")> Document_WrittenInEET_EditDisabled = 1443
    <Description("Doklad byl vytisknut a odeslán e-mailem. Nelze provádět změny.")> Document_SentByEmail_EditDisabled = 1444
    <Description("Filtrování a řazení pracuje pouze s aktuální stranou.")> Grid_FilteringAndSoringWorksWithCurrentPageOnly = 1445
    <Description("DEBUG: Nelze editovat doklad vytištěný přes EET (v debug módu je povoleno).")> Delete_EETPrintedDocumentCanNotBeEdited_DEBUG = 1446
    <Description("Doklad bude tisknut přes modul eKasa.")> Document_PrintingViaEKasa = 1447
    <Description("Doklad bude tisknut přes fiskální modul.")> Document_PrintingCashRegister = 1448
    <Description("Vstupní soubor v zadané cestě neexistuje.")> Import_InputFileNotFound = 1449
    <Description("Vstupní soubor není ve správném formátu.")> Import_IncorrectFileFormat = 1450
    <Description("Vstupní soubor neobsahuje položky pro import.")> Import_InputFileEmpty = 1451
    <Description("Vstupní soubor není validní.")> Import_InvalidInputFile = 1452
    ''' <summary>
    ''' The four DocumentList_CanNotContinue_* texts (1453 to 1456) and the four Export_Failed_*
    ''' texts (1485 to 1488) give the same four reasons. These are an output folder that cannot be
    ''' written to, no document selected, an output folder not found, and attributes to check. Only
    ''' the opening words differ.
    ''' </summary>
    <Description("Výpis dokladů nebylo možné dokončit. Do výstupní složky není možné zapisovat.")> DocumentList_CanNotContinue_CanNotWriteToOutputFolder = 1453
    <Description("Výpis dokladů nebylo možné dokončit. Není vybrán žádný dokument pro export.")> DocumentList_CanNotContinue_DocumentNotSelected = 1454
    <Description("Výpis dokladů nebylo možné dokončit. Výstupní adresář nenalezen.")> DocumentList_CanNotContinue_OutputFolderNotFound = 1455
    <Description("Výpis dokladů nebylo možné dokončit. Zkontrolujte nastavení atributů.")> DocumentList_CanNotContinue_CheckAttributes = 1456
    ''' <summary>
    ''' Both texts speak of the output directory ("Výstupní adresář"): 1457 when it does not exist,
    ''' and 1458 when it is not set.
    ''' </summary>
    <Description("Výstupní adresář neexistuje.")> InputFolder_DoesNotExists = 1457
    <Description("Výstupní adresář není nastaven.")> InputFolder_NotSet = 1458
    <Description("XSD soubor není načten.")> XSD_FileNotLoaded = 1459
    <Description("Zadejte vstupní soubor.")> Provide_InputFile = 1460
    <Description("Žádné doklady pro export ve zvoleném období.")> Export_NoFilesWithinGivenRange = 1461
    <Description("Import souboru úspěšně dokončen.")> Import_FormFileSucceeded = 1462
    <Description("Import úhrad úspěšně dokončen.")> Import_PaymentsSucceeded = 1463
    <Description("Položka má vazbu na doklad a nelze ji měnit.")> Item_AssociatedToDocument_EditDisabled = 1464
    <Description("Položka má vazbu na doklad a nelze měnit její typ.")> Item_AssociatedToDocument_ChangeTypeDisabled = 1465
    <Description("Zobrazení je omezeno na aktuální středisko.")> View_LimitedToCurrentBranch = 1466
    ''' <summary>
    ''' Connection-test results come as success and failure pairs for FTP (1467, 1468), web services
    ''' (1469, 1470, 1475) and XML sources (1471, 1476). Codes 1473 and 1474 also say whether
    ''' document import is allowed for the account.
    ''' </summary>
    <Description("FTP účet nalezen a testovací spojení proběhlo v pořádku.")> FTP_AccountFound_ConnectionSuccessFull = 1467
    <Description("Se zadanými přihlašovacími údaji se nelze spojit s FTP serverem.")> FTP_GivenCredentialsInvalid = 1468
    <Description("Se zadanými přihlašovacími údaji se nelze spojit s webovou službou.")> WebService_GivenCredentialsInvalid = 1469
    <Description("Web-service účet nalezen a testovací spojení proběhlo v pořádku.")> WebService_AccountFound_ConnectionSuccessFull = 1470
    <Description("XML soubory nalezeny, spojení proběhlo v pořádku.")> XML_FilesFound_ConnectionSuccessfull = 1471
    <Description("Označený výrobce nebude při importu ovlivněn.")> Import_SelectedManufacturerWillBeNotAffected = 1472
    <Description("Zadaný web-service účet v pořádku ověřen. Import dokladů aktivní.")> WebService_AccountFound_ImportAllowed = 1473
    <Description("Pro zadaný web-service účet není povolen import dokladů.")> WebService_AccountFound_ImportResctricted = 1474
    <Description("Web-service účet nenalezen.")> WebService_AccountNotFound = 1475
    <Description("Ze zadaných URL adres nelze načíst zdrojové XML soubory.")> XML_FromGivenURLCanNotRead = 1476
    ''' <summary>
    ''' Price control has three states: not set (1477), by a leading card (1478) and by a leading
    ''' supplier (1479). Prices_LeadingSupplier (1480) is a label ending in a colon with no space.
    ''' Code 1481 reports falling back to the card's settings when the leading supplier is not
    ''' available.
    ''' </summary>
    <Description("Řízení prodejní ceny není nastaveno.")> Prices_PriceControlNotSet = 1477
    <Description("Řízení prodejní ceny ja nastaveno podle řídící karty.")> Prices_PriceControlByLeadingCard = 1478
    <Description("Řízení prodejní ceny ja nastaveno podle řídícího dodavatele.")> Prices_PriceControlByLeadingSuplier = 1479
    <Description("Řídící dodavatel:")> Prices_LeadingSupplier = 1480
    <Description("Řídící dodavatel není k dispozici. Používá se nastavení karty.")> Prices_LeadingSupplier_NotAvailable_UseDefault = 1481
    <Description("Dodavatel se řídí globální cenovou politikou. Ceny lze editovat pouze v katalogové kartě.")> Prices_SupplierUsesGlobalPolici_EditPricesWithinCatalogItemInstead = 1482
    <Description("Dodavatel není k dispozici. Nelze provádět změny.")> Supplier_NotAvailable_EditDisabled = 1483
    <Description("Dodavatel není k dispozici.")> Supplier_NotAvailable = 1484
    <Description("Export dat nebylo možné dokončit. Zkontrolujte nastavení atributů.")> Export_Failed_CheckAttributes = 1485
    <Description("Export dat nebylo možné dokončit. Není vybrán žádný dokument pro export.")> Export_Failed_NoSelectedDocument = 1486
    <Description("Export dat nebylo možné dokončit. Výstupní adresář nenalezen.")> Export_Failed_OutputFolderNotFound = 1487
    <Description("Export dat nebylo možné dokončit. Do výstupní složky není možné zapisovat.")> Export_Failed_OutputFolderReadOnly = 1488
    ''' <summary>
    ''' The text names a "Restartovat" button, so it fits a dialog that offers that button.
    ''' </summary>
    <Description("Došlo k překročení povoleného limitu využití paměti. Doporučujeme restartovat systém tlačítkem Restartovat. Pokud budete pokračovat bez restartování, může se systém chovat nestabilně. Děkujeme za pochopení.")> Error_OutOfMemory = 1489
    ''' <summary>
    ''' The rule stated here is that an empty setting falls back to the value given in code, and
    ''' a filled one takes precedence over it.
    ''' </summary>
    <Description("Nastavení není povinné vyplnit. Pokud nevyplníte, užije se nastavení dané přímo v kódu. Pokud vyplníte, bude mít toto přednost.")> Setting_NotRequired = 1490
    <Description("Zkontrolujte nastavení služby Tyre24.")> Tyre24_Check_Service_Settings = 1491
    <Description("Systémová chyba při použití služby Tyre24.")> Tyre24_System_Err = 1492
    <Description("Chyba při získávání tokenu pro použití služby Tyre24.")> Tyre24_Get_Token_Err = 1493
    ''' <summary>
    ''' This text starts in lower case and ends without punctuation, so it reads only in the
    ''' middle of a sentence. Some other words must come before it and the new number after it.
    ''' </summary>
    <Description("Chyba služby Tyre24:")> Tyre24_API_Err = 1494
    <Description("Chyba autorizace")> Tyre24_Auth_Err = 1495
    <Description("Nespecifikovaná chyba. Kontaktujte technickou podporu.")> Tyre24_Unknown_Err = 1496
    <Description("Nesprávný formát autorizačního tokenu.")> Tyre24_Format_Token_Err = 1497
    <Description("Není nastaveno párování doprav.")> Transport_Pairing_Set_Missing = 1498
    <Description("Chyba v odpovědi ze systému baselinker.")> Baselinker_ErrResponse = 1499
    <Description("Chybí konfigurace URL adresy služby Baselinker.")> Baselinker_URL_Address_Missing = 1500
    <Description("Chybí konfigurace API Token pro systém Baselinker.")> Baselinker_API_Token_Missing = 1501
    <Description("Chyba při změně statusu objednávky Baselinker.")> Baselinker_Err_Changing_Status = 1502
    <Description("úspěšně importována pod číslem")> Succesful_Import_Under_Number = 1503
    <Description("Chyba při změně statusu u objednávky Tyre24")> Err_Change_Order_Status_Tyre24 = 1504
    <Description("Zkontrolujte prosím položky objednávky.")> Please_Check_Order_Items = 1505
    <Description("Chyba při importu objednávky")> Order_Import_Err = 1506
    <Description("Objednávka již byla importována do systému Ixleza")> Order_Was_Already_Imported_To_Ixleza = 1507
    <Description("Systémová chyba při importu objednávky")> Order_Import_System_Err = 1508
    <Description("Neznámá chyba při importu objednávky")> Order_Import_Unknown_Err = 1509
    ''' <summary>
    ''' Order_Transport_Not_Found (1510) points the user to the transport settings.
    ''' Order_Transport_ServiceID_Not_Found (1511) reports a missing service item and says the order
    ''' cannot be processed.
    ''' </summary>
    <Description("Doprava k dané objednávce nebyla nalezena. Zkontrolujte nastavení doprav.")> Order_Transport_Not_Found = 1510
    <Description("Položka služby nebyla nalezena. Objednávku nelze zpracovat.")> Order_Transport_ServiceID_Not_Found = 1511
    <Description("Vybraná objednávka neobsahuje žádné produkty k importu.")> Order_Items_Missing = 1512
    <Description("Příprava dat a kontrola (založení) karet partnera proběhla v pořádku.")> Order_Check_Partner_Cards_Success = 1513
    ''' <summary>
    ''' The text announces another attempt to download the exchange-rate list, so it fits a retry
    ''' step rather than a final failure.
    ''' </summary>
    <Description("Nový pokus stažení kurzovního lístku.")> Currencies_Course_Download_RepeatAttempt = 1514
    <Description("Vytvoření PDF a zápis k externí objednávce proběhlo úspěšně.")> Create_PDF_And_Write_To_External_Order = 1515
    <Description("Vytvoření PDF dokladu bylo neúspěšné.")> Create_PDF_Failed = 1516
    ''' <summary>
    ''' The text reports that some documents failed to export. Export_Failed (297) covers a failure
    ''' of the export as a whole.
    ''' </summary>
    <Description("Export některých dokladů nebyl úspěšný.")> Export_Invoices_Failed = 1517
    ''' <summary>
    ''' Like ImportIntoDatabase below it, this label has no full stop, so it reads as the name of a
    ''' step rather than as a sentence.
    ''' </summary>
    <Description("Konstrukce URL adres")> URLAdressesConstruction = 1518
    ''' <summary>
    ''' This text and the next end with "ID" and no separator, so the identifier is expected
    ''' after a space added by the caller.
    ''' </summary>
    <Description("Import do databáze")> ImportIntoDatabase = 1519
    <Description("Neexistuje přímá konverze mezi těmito dvěma MJ! Nastavte konverzi na kartě produktové skupiny.")> CatalogItem_NotDirectConversionMJ = 1520
    ''' <summary>
    ''' The next new member after Link takes 1535.
    ''' </summary>
    <Description("Název nového profilu:")> New_Profile_Name = 1521
    <Description("Nový profil EDI")> EDI_New_Profile = 1522
    <Description("Zadaný název profilu již existuje. Zvolte prosím jiný název.")> EDI_Profile_Already_Exist = 1523
    <Description("Smazat vybrané profily?")> EDI_Remove_Profiles_Question = 1524
    ''' <summary>
    ''' These are three results for a single order line: not found (1525), not ordered (1526), and
    ''' an unspecified error (1527). The text of 1527 equals that of code 1496, so the two cannot be
    ''' told apart by their words.
    ''' </summary>
    <Description("Položka nebyla nalezena.")> EDI_Order_ItemNotFound = 1525
    <Description("Položka nebyla objednána.")> EDI_Order_ItemNotOrdered = 1526
    <Description("Nespecifikovaná chyba. Kontaktujte technickou podporu.")> EDI_Order_ItemNotSpecifiedErr = 1527
    <Description("Zpracování nákladového listu ID")> TrackingURL_Processing_ConsNoteID = 1528
    <Description("Aktualizace čísla balíku v systému Tyre24 pro objednávku ID")> TrackingURL_UpdateTrackingInfoForOrderID = 1529
    ''' <summary>
    ''' The text has no closing full stop and reports that printing is under way, not that it has
    ''' finished.
    ''' </summary>
    <Description("Data odeslány do tiskárny, probíhá tisk")> PrintingInProgress = 1530
    ''' <summary>
    ''' The text ends in a single ellipsis character (…), not three full stops, so it is 12
    ''' characters long, not 14.
    ''' </summary>
    <Description("Zpracovávám…")> ProgressBarText = 1531
    ''' <summary>
    ''' These are button captions: start ("Spustit", 1532) and pause ("Pozastavit", 1533). Neither
    ''' has punctuation.
    ''' </summary>
    <Description("Spustit")> ButtonStart = 1532
    <Description("Pozastavit")> ButtonPause = 1533
    ''' <summary>
    ''' Link holds the highest code, 1534. CType with a larger number, such as CType(1600, Texts),
    ''' still compiles and runs, but the result names no member. ToString() returns "1600", and a
    ''' field lookup by that name finds no DescriptionAttribute.
    ''' </summary>
    <Description("Odkaz")> Link = 1534
End Enum
