' Holds customer order settings: back order timing, order validity, expedition and realization
' switches, grid display flags, eshop order handling and order numbering. Most properties are
' getter and setter pairs over one key in the keyed store. Two indexed properties instead read and
' write columns of a PROVOZOVNY_CIS_Strediska row by direct SQL, and the numbering prefix and
' suffix come straight from GLOBAL_Numbering_Orders. The shared GetOrderTypeName maps an order
' kind to a language-specific name from Z_SYSTEM_GLOBAL_SETTING_LANG, and OrderNumbering is a
' plain auto-property.
Imports System.ComponentModel
Imports Ixleza.ERP.Documents
Imports Ixleza.ElvaLia.Config
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient

Namespace Config.Global.Orders

    ''' <summary>
    ''' The per-centre properties and the numbering lookups use the instance only as an entry point
    ''' and keep no state in it.
    ''' </summary>
    Public Class CustomerOrder
        Inherits Configuration(Of CustomerOrder)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Časový posun pro back order
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Časový posun pro 'back order' (hodiny)")>
        <Category("")>
        <Description("Čas (v hodinách) od přijetí objednávky, po kterém se v případě nerealizace objednávka nebo její nedodané položky zruší při spuštění úlohy pro rušení 'back order' ")>
        Public Property GeneralBackOrderOffset As Integer
            Get
                ' Back order offset in hours, which is 0 when nothing is stored.
                Return GetValueInteger(11559951, 0)
            End Get
            Set(value As Integer)
                SetValueInteger(11559951, value)
            End Set
        End Property

        ''' <summary>
        ''' Při exportu nerušit položky
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Při exportu objednávek nerušit položky")>
        <Category("")>
        <Description("Při exportu objednávek na FTP pomocí naplánované úlohy zajistí, aby položky objednávek nebyly rušeny")>
        Public Property ExportOrdersNotCancellingItems As Boolean
            Get
                ' Although typed Boolean, this flag goes through the integer accessors. Visual
                ' Basic converts True to -1 and False to 0 on write, and on read any nonzero
                ' integer becomes True, so a stored 1 or -1 both read as True.
                Return GetValueInteger(SettingsCodes.ExportOrdersNotCancellingItems, False)
            End Get
            Set(value As Boolean)
                SetValueInteger(SettingsCodes.ExportOrdersNotCancellingItems, value)
            End Set
        End Property

        ''' <summary>
        ''' Doba platnosti objednávky
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Doba platnosti objednávky (dny)")>
        <Category("Příjem objednávek")>
        <Description("Čas (v hodinách) od přijetí objednávky, po kterém se v případě nerealizace objednávka nebo její nedodané položky zruší při spuštění úlohy pro rušení 'back order' ")>
        Public Property OrderValidityDuration As Integer
            Get
                ' Defaults to 180 when nothing is stored. The display name gives the unit as days.
                Return GetValueInteger(110001, 180)
            End Get
            Set(value As Integer)
                SetValueInteger(110001, value)
            End Set
        End Property

        ''' <summary>
        ''' Expedovat objednané u dodavatele
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Považovat množství objednané u dodavatele za připravené (aktuální středisko)")>
        <Category("Expedice")>
        <Description("Umožní expedici zboží, které naní skladem ale je objednané u dodavatele.")>
        Public Property ExpedovatObjednaneuDodavatele As Boolean
            Get
                ' The display name ties this to the current centre, but the value is a single
                ' stored flag with no centre ID involved.
                Return GetValueBoolean(110092, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(110092, value)
            End Set
        End Property

        ''' <summary>
        ''' Realizovat pouze připravené množství
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Realizovat pouze připravené množství (aktuální středisko)")>
        <Category("Realizace")>
        <Description("Potvrzené ve skladu")>
        Default Public Property ExpedovatPouzePripraveneMnozstvi(ByVal IDStredisko As Integer) As Boolean
            Get
                ' Because this property is declared Default, indexing an instance directly, as in
                ' config(5), reaches it. The centre ID is concatenated into the query, and
                ' InvoiceOnlyRelesedItems is read from that centre's row.
                Using c As New SQLCommand("SELECT InvoiceOnlyRelesedItems FROM PROVOZOVNY_CIS_Strediska WHERE ID=" & IDStredisko)
                    ' Only a scalar of exactly 1 gives True; 0 or any other integer gives False.
                    Return If(c.ScalarInt32 = 1, True, False)
                End Using
            End Get
            Set(value As Boolean)
                ' Writes 1 for True and 0 for False, matching the getter's test for 1. An ID with
                ' no matching row updates nothing.
                Using c As New SQLCommand("UPDATE PROVOZOVNY_CIS_Strediska SET InvoiceOnlyRelesedItems=" & If(value, 1, 0) & "  WHERE ID=" & IDStredisko)
                    c.ExecuteNonQuery()
                End Using
            End Set
        End Property


        ''' <summary>
        ''' Semafor při zaměně dodavatelů
        ''' </summary>
        ''' <returns></returns>
        ''' 
        Public Property LockReleaseOnNewOrder(ByVal IDStredisko As Integer) As Boolean
            Get
                ' Same table and ID pattern as the default property, but reads LockReleaseOrder.
                ' This property carries no display attributes.
                Using c As New SQLCommand("SELECT LockReleaseOrder FROM PROVOZOVNY_CIS_Strediska WHERE ID=" & IDStredisko)
                    ' The conversion to Boolean is left to ScalarBoolean, unlike the explicit test
                    ' for 1 above.
                    Return c.ScalarBoolean()
                End Using
            End Get
            Set(value As Boolean)
                ' Writes 1 or 0 into LockReleaseOrder of the given centre's row.
                Using c As New SQLCommand("UPDATE PROVOZOVNY_CIS_Strediska SET LockReleaseOrder=" & If(value, 1, 0) & "  WHERE ID=" & IDStredisko)
                    c.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Přenášet poznámku z objednávky
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Přenášet poznámku z objednávky")>
        <Category("Realizace")>
        <Description("")>
        Public Property PriRealizaciPrenasetPoznamkuUPolozek As Boolean
            Get
                ' Stored flag under key 110095, False until set.
                Return GetValueBoolean(110095, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(110095, value)
            End Set
        End Property

        ''' <summary>
        ''' Zohlednit zaměnitelnost dodavatelů dle GPC
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zohlednit zaměnitelnost dodavatelů dle GPC")>
        <Category("Realizace")>
        <Description("Při automatické přípravě expedice (záměně dodavatelů) systém zamění pouze dodavatele s globální cenovou politikou.")>
        Public Property PriRealizaciZohlednovatZamenitelnostDleGPCDodavatelu As Boolean
            Get
                ' The GPC restriction in the description is not applied here; this is a stored
                ' flag with False as the default.
                Return GetValueBoolean(110096, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(110096, value)
            End Set
        End Property

        ''' <summary>
        ''' Zobrazovat skladové pozice
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zobrazovat skladové pozice")>
        <Category("Realizace")>
        <Description("")>
        Public Property ShowPositionsInRealizationGrid As Boolean
            Get
                ' Each realization grid display flag uses its own SettingsCodes key and reads as
                ' False until switched on.
                Return GetValueBoolean(SettingsCodes.Realization_ShowPositionsInRealizationGrid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_ShowPositionsInRealizationGrid, value)
            End Set
        End Property

        ''' <summary>
        ''' Zobrazovat název odběratele
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zobrazovat název odběratele")>
        <Category("Realizace")>
        <Description("")>
        Public Property ShowCustomerNameInRealizationGrid As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_ShowCustomerNameInRealizationGrid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_ShowCustomerNameInRealizationGrid, value)
            End Set
        End Property

        ''' <summary>
        ''' Zobrazovat adresu odběratele
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zobrazovat adresu odběratele")>
        <Category("Realizace")>
        <Description("")>
        Public Property ShowCustomerAddressInRealizationGrid As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_ShowCustomerAddressInRealizationGrid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_ShowCustomerAddressInRealizationGrid, value)
            End Set
        End Property

        ''' <summary>
        ''' Zobrazovat název příjemce
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zobrazovat název příjemce")>
        <Category("Realizace")>
        <Description("")>
        Public Property ShowRecipientNameInRealizationGrid As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_ShowRecipientNameInRealizationGrid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_ShowRecipientNameInRealizationGrid, value)
            End Set
        End Property

        ''' <summary>
        ''' Zobrazovat adresu příjemce
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zobrazovat adresu příjemce")>
        <Category("Realizace")>
        <Description("")>
        Public Property ShowRecipientAddressInRealizationGrid As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_ShowRecipientAddressInRealizationGrid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_ShowRecipientAddressInRealizationGrid, value)
            End Set
        End Property

        ''' <summary>
        ''' Zobrazovat informaci o stavu notifikace zákazníkovi
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Zobrazovat informaci o stavu notifikace zakaznikovi")>
        <Category("Realizace")>
        <Description("")>
        Public Property ShowCustomerNotificationStatusGrid As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_ShowCustomerNotificationStatusGrid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_ShowCustomerNotificationStatusGrid, value)
            End Set
        End Property

        ''' <summary>
        ''' Režim objednávek použít pouze pro eshopové objednávky
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Režim objednávek použít pouze pro eshopové objednávky")>
        <Category("Příjem objednávek")>
        <Description("")>
        Public Property CustomOrderOnlyOnEshop As Boolean
            Get
                ' Keyed by a Realization_ code although listed under the order intake category.
                Return GetValueBoolean(SettingsCodes.Realization_CustomOrdersOnlyForEshopOrders, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_CustomOrdersOnlyForEshopOrders, value)
            End Set
        End Property

        ''' <summary>
        ''' Pozastavit položky na objednávkách z eshopu
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Pozastavit položky na objednávkách z eshopu")>
        <Category("Příjem objednávek")>
        <Description("")>
        Public Property PausedItems As Boolean
            Get
                ' Uses an Eshop_ settings code, separate from the Realization_ codes used by the
                ' neighbouring flags.
                Return GetValueBoolean(SettingsCodes.Eshop_PauseEshopOrderItems, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Eshop_PauseEshopOrderItems, value)
            End Set
        End Property


        ''' <summary>
        ''' No return type is declared, so the function returns Object, and every path returns a
        ''' String.
        ''' </summary>
        Public Shared Function GetOrderTypeName(orderType As Ixleza.ERP.Documents.Orders.Customer.DruhObjednavky, lang As ElvaLia.Culture.Languages, defaultName As String)
            ' This initial value is always replaced by the Select Case, whose Case Else also falls
            ' back to the normal order kind.
            Dim modelID As Integer = SettingsCodesLang.Order_OrderType_Normal
            Try
                ' For example, DruhObjednavky.Intradenni selects Order_OrderType_Intra as the
                ' SET_ID. Any kind not listed maps to Order_OrderType_Normal.
                Select Case orderType
                    Case ERP.Documents.Orders.Customer.DruhObjednavky.Bezna
                        modelID = SettingsCodesLang.Order_OrderType_Normal
                    Case ERP.Documents.Orders.Customer.DruhObjednavky.Intradenni
                        modelID = SettingsCodesLang.Order_OrderType_Intra
                    Case ERP.Documents.Orders.Customer.DruhObjednavky.Osobni
                        modelID = SettingsCodesLang.Order_OrderType_Personal
                    Case ERP.Documents.Orders.Customer.DruhObjednavky.Skladova
                        modelID = SettingsCodesLang.Order_OrderType_Stock
                    Case ERP.Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                        modelID = SettingsCodesLang.Order_OrderType_StockProducer
                    Case Else
                        modelID = SettingsCodesLang.Order_OrderType_Normal
                End Select

                ' Looks up SET_VALUE_N for the chosen SET_ID and language, with the language enum
                ' concatenated as its underlying number. The with (nolock) hint lets SQL Server
                ' read without shared locks, so uncommitted rows may be seen.
                Using c As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE_N from Z_SYSTEM_GLOBAL_SETTING_LANG with (nolock) where SET_ID=" & modelID & " AND LANG_ID=" & lang)
                    ' The value is trimmed before and after the empty-string append, so
                    ' whitespace-only text counts as empty.
                    Dim s As String = c.ScalarString.Trim & ""
                    s = s.Trim
                    ' An empty name in the table falls back to the caller's defaultName.
                    If String.IsNullOrEmpty(s) Then Return defaultName
                    Return s
                End Using
            Catch ex As Exception
                ' Any exception is logged with the current method and yields an empty string, not
                ' defaultName.
                Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Prefix číslování z GLOBAL_Numbering_Orders
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property NumberingPrefix(OrderOrigin As Ixleza.ERP.Documents.Orders.Customer.OrderOrigins) As String
            Get
                ' _NA short-circuits to an empty prefix without querying the database.
                If OrderOrigin = ERP.Documents.Orders.Customer.OrderOrigins._NA Then Return ""
                Try
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                        ' The origin is cast to its integer value to match OrderOriginID, and
                        ' whatever ScalarString returns for the Prefix column is passed back
                        ' unchanged.
                        cmd.CommandText = " SELECT Prefix FROM GLOBAL_Numbering_Orders with (nolock) WHERE OrderOriginID = " & CInt(OrderOrigin)
                        Return cmd.ScalarString
                    End Using
                Catch ex As Exception
                    ' Failures are logged and reported as an empty prefix, the same value _NA
                    ' yields, so callers cannot tell the two apart.
                    Ixleza.ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
        End Property


        ''' <summary>
        ''' Suffix číslování z GLOBAL_Numbering_Orders
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property NumberingSuffix(OrderOrigin As Ixleza.ERP.Documents.Orders.Customer.OrderOrigins) As String
            Get
                ' Mirrors NumberingPrefix but reads the Suffix column of the same table, so a
                ' change to one lookup usually needs the same change in the other.
                If OrderOrigin = ERP.Documents.Orders.Customer.OrderOrigins._NA Then Return ""
                Try
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                        cmd.CommandText = " SELECT Suffix FROM GLOBAL_Numbering_Orders with (nolock) WHERE OrderOriginID = " & CInt(OrderOrigin)
                        ' Returns the Suffix text for the origin unchanged, as the prefix lookup
                        ' does.
                        Return cmd.ScalarString
                    End Using
                Catch ex As Exception
                    Ixleza.ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    ' Errors give an empty suffix after logging, as in NumberingPrefix.
                    Return ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Číselná řada
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Prefix a suffix číslené řady objednávek")>
        <Category("Číselná řada")>
        <Description("Nastavení prefixu a suffixu číslené řady objednávek")>
        <CustomConverter(CustomConverters.OrderNumberingConverter)>
        <CustomEditor(CustomEditors.OrderNumberingEditor)>
        Public Property OrderNumbering As String = ""

    End Class

End Namespace
