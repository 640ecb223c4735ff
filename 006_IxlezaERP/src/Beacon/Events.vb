Namespace Beacon
''' <summary>
''' Negative values are system events; the rest are grouped by area, such as 201 to 208 for printing
''' and 301 to 311 for the phone line. All values must fit in Integer; the largest here, 600119001,
''' does.
''' </summary>
Public Enum Events
    '----------------- syseventy ------------------------------------------------------------------

    _SYSTEMOFFLINE = -99
    _SYSTEMONLINE = -98

    _errraised = -9

    _ConfigurationChanged = -150 'událost změny hodnoty v konfiguraci
    _APIRelatedConfigurationChange = -151 'událost pro konfiguraci nastavení, která se vypisují do API
    UnknownEvent_ = -1

    USER_Connect = 1
    USER_Disconnect = 2
    USER_StateChange = 3

    NETCOM_MessagePublished = 101

    NETPRINT_DocumnetSpooled = 201
    NETPRINT_DocumnetPrinted = 202
    NETPRINT_PrintServiceBeginRestarting = 203
    NETPRINT_PrintServiceEndRestarting = 208
    NETPRINT_PrintServiceEndRestartingError = 204
    NETPRINT_AttmeptToRestartPrintServices = 205
    NETPRINT_DocumnetBeginPrint = 206
    NETPRINT_DocumnetEndPrint = 207

    NETPHONE_LineChangeState = 301
    NETPHONE_LineChangeUser = 302
    NETPHONE_NewMisedCall = 303
    NETPHONE_NewCallCompleted = 304
    NETPHONE_ExtensionVisibilityListChange = 308
    NETPHONE_QueueStatusChange = 309
    NETPHONE_PBXConfigurationChange = 310
    NETPHONE_DownloadCallRecord = 311

    ESHOP_NewOrderCreated = 1001
    ESHOP_CustomerLogIn = 1005
    ESHOP_CustomerLogOut = 1006
    ESHOP_OrderTakenByUser = 1009

    SHARED_TaskAdded = 77001
    SHARED_TaskChanged = 77002
    SHARED_TaskDeleted = 77003
    SHARED_GlobalSettingsChanged = 77777
    SHARED_TaskStartRequest = 77791
    'šarže
    SHARED_WhsTaskChanged = 600119001

    ORDERS_NewCreated = 80001
    ''' <summary>
    ''' Each subtype appends two digits to ORDERS_NewCreated: 80001 becomes 8000100 for Base up to
    ''' 8000103 for Fast.
    ''' </summary>
    ORDERS_NewCreated_Base = 8000100
    ORDERS_NewCreated_Intraday = 8000101
    ORDERS_NewCreated_Stoct = 8000102
    ORDERS_NewCreated_Fast = 8000103
    ORDERS_NewItemsToExpedition = 80002
    ORDERS_UserGetOrderToExpedition = 8003
    ORDERS_Items_ReleaseChanged = 8004

    ORDERS_SUPPLIER_NewCreated = 81001

    STOCK_NewReleaseCreated = 90001
    STOCK_NewReceiptCreated = 90002

    REMOTECONTROL_CloseIncomingDocument = 91001
    REMOTECONTROL_OrderRealization = 91002
    REMOTECONTROL_GenerateManifest = 92003
    REMOTECONTROL_PrintDocument = 91004

    INVENTORY_InventoryOrderChanged = 95001
    INVENTORY_LocationOrderChanged = 95002

    INTERFACE_MemoEdited = 100001
    INTERFACE_MemoDeleted = 100002

    PBXExtensionRequest = 2000

    'samostatne stoji
    PRICE_ACTION_Change = 300023001

    ''' <summary>
    ''' BEGIN and END share 40002000 and differ only in the last digit, 1 against 9.
    ''' </summary>
    ResourceCriticalOperation_BEGIN = 400020001
    ResourceCriticalOperation_END = 400020009

    SupplierOrderStateChange = 500020001

    'največký rozsah
    RemoteProcessStateChanged = 600000001

    'Spedice
    LOGISTIC_RouteStatChanged = 9005001

    'Ločované
    OpenVoxSMSSpooled = 401
End Enum

End Namespace
