Imports System.ComponentModel
Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Company
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Logistics.Map
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture.ExRates
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils

Namespace Partners

#Region "Customer"

    ''' <summary>
    ''' Holds a partner's customer-side settings. The instance members carry e-shop login and view
    ''' options, which Update saves. Most members are shared properties keyed by a partner ID; they
    ''' read or write the database directly on each access, so nothing is cached between calls. The
    ''' ExpandableObjectConverter lets a property grid expand the object in place.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Customer

#Region "Properties"

        ''' <summary>
        ''' Back-reference to the partner this customer data belongs to. Update uses its ID as the
        ''' row key in SYSTEM_Kontakty, so an instance built with Nothing cannot be saved.
        ''' </summary>
        Private m_Owner As Partner

#End Region 'Properties

#Region "Events"

#End Region 'Events

#Region "Methods"

        ''' <summary>
        ''' Stores the owning partner only. The e-shop and invoicing properties start at their
        ''' declared defaults and are not read from the database here.
        ''' </summary>
        Sub New(Owner As Partner)
            m_Owner = Owner
        End Sub

        Public ReadOnly Property Owner As Partner
            Get
                Return m_Owner
            End Get
        End Property

        ''' <summary>
        ''' Update saves this as an NVarChar parameter of size 20, so the stored value is bounded by
        ''' that length; EcommercePwd is saved the same way.
        ''' </summary>
        Public Property EcommerceLogin As String = ""

        Public Property EcommercePwd As String = ""

        ''' <summary>
        ''' _Default (-1) is the initial choice, and Update writes the enum's integer value straight
        ''' into Eshop_StockViewType.
        ''' </summary>
        Public Property EcommerceStockView As EcommerceStockViewOptions = EcommerceStockViewOptions._Default

        Public Property EcommercePriceView As EcommercePriceViewOptions = EcommercePriceViewOptions.ViewCustomerPrice

        ''' <summary>
        ''' The numeric values are what gets stored, not ordinal positions. For example NumberTo10
        ''' is written as 10 and unlimited as 1000, so renumbering a member changes the meaning of
        ''' rows already saved.
        ''' </summary>
        Public Enum EcommerceStockViewOptions
            _Default = -1
            SymbolImages = 0
            NumberTo5 = 5
            NumberTo10 = 10
            unlimited = 1000
        End Enum

        ''' <summary>
        ''' Stored as 1 or 9 in Eshop_PriceViewType; those exact numbers are the stored format.
        ''' </summary>
        Public Enum EcommercePriceViewOptions
            ViewEndPrice = 1
            ViewCustomerPrice = 9
        End Enum

        ''' <summary>
        ''' Update writes this into ID_TypFakturace_TypObdobi as the enum's integer value.
        ''' </summary>
        Public Property InvoicingPeriod As ElvaLia.Culture.InvoicingPeriod = ElvaLia.Culture.InvoicingPeriod._NA

        ''' <summary>
        ''' Instance shortcut that passes this object to the shared Update.
        ''' </summary>
        Public Sub Update()
            Update(Me)
        End Sub

        ''' <summary>
        ''' Writes all five instance settings back in one UPDATE on the SYSTEM_Kontakty row whose ID
        ''' is the owner's ID. Only the login and password go through command parameters; the enum
        ''' values are concatenated as integers. Any exception is rethrown to the caller, and no
        ''' insert is attempted, so the row must already exist.
        ''' </summary>
        Public Shared Sub Update(p As Customer)
            Try
                Using m As New ElvaLia.SQLClient.SQLCommand
                    With New Database.Query
                        .Append("UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty ")
                        ' Enum values concatenate as their integer values, so the SQL receives
                        ' numbers such as 9 for ViewCustomerPrice. Each assignment except the last
                        ' is followed by Comma().
                        .Append("SET" & vbTab & vbTab & "ID_TypFakturace_TypObdobi=" & p.InvoicingPeriod).Comma()
                        .Append(vbTab & vbTab & vbTab & "EshopZak_Login=" & m.AddParameter("EshopZak_Login", SqlDbType.NVarChar, p.EcommerceLogin, 20)).Comma()
                        .Append(vbTab & vbTab & vbTab & "EshopZak_Heslo=" & m.AddParameter("EshopZak_Heslo", SqlDbType.NVarChar, p.EcommercePwd, 20)).Comma()
                        .Append(vbTab & vbTab & vbTab & "Eshop_StockViewType = " & p.EcommerceStockView).Comma()
                        .Append(vbTab & vbTab & vbTab & "Eshop_PriceViewType = " & p.EcommercePriceView)
                        ' The WHERE clause dereferences Owner, so Update needs an instance created
                        ' with a real partner.
                        .Append("WHERE" & vbTab & vbTab & "ID=" & p.Owner.ID)
                        m.CommandText = .Text : m.ExecuteNonQuery()
                    End With
                End Using
            Catch ex As Exception : Throw ex : End Try
        End Sub

        ''' <summary>
        ''' Indexed by partner ID rather than by instance. The getter reads Eshop_IDSklad, with -1
        ''' when the query yields nothing. AssignedWarehouses.Load treats -1 as "no own main
        ''' warehouse" and falls back to the branch's main warehouse.
        ''' </summary>
        Public Shared Property IDMainWarehouse(ID As Integer) As Integer
            Get
                Using sqlC As New ElvaLia.SQLClient.SQLCommand
                    sqlC.CommandText = "SELECT Eshop_IDSklad  from SYSTEM_Kontakty WHERE ID=" & ID
                    Return sqlC.ScalarInt32(-1)
                End Using
            End Get
            Set(value As Integer)
                ' Overwrites the column unconditionally; the row for ID must already exist.
                Using sql As New ElvaLia.SQLClient.SQLCommand
                    sql.CommandText = "UPDATE SYSTEM_Kontakty  SET Eshop_IDSklad = " & value & " WHERE ID=" & ID
                    sql.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.SQLCommandLogType.nouzeSobota77daysAgoAfter730)
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Builds the external supplier-warehouse configuration in effect for a customer. It merges
        ''' the configurations assigned to the customer with those assigned to the customer's system
        ''' branch; customer entries come first and are only extended. Example: the customer has
        ''' configuration 4 with supplier warehouse 10, and the branch has configuration 4 with 10
        ''' and 11 plus configuration 7. The result holds configuration 4 with 10 and 11, and
        ''' configuration 7.
        ''' </summary>
        Public Shared ReadOnly Property WarehousesExternal(ID As Integer) As Supplier.SupplierWhsConfigAll
            Get
                ' Branch used for the second lookup; the customer's own assignments are loaded
                ' first so they take precedence.
                Dim IDStredisko As Integer = Partner.SystemBranchID(ID)
                Dim l As New Supplier.SupplierWhsConfigAll

                Dim dd As Supplier.SupplierWhsConfigAll = Supplier.WarehouseConfigurationByAssignement(ID, Supplier.SupplierWarehouseConfigurationAssignement.ToCustomer)
                ' Copies into a new collection, so the branch merge below does not touch the
                ' object returned by WarehouseConfigurationByAssignement.
                For Each w As Supplier.SupplierWhsConfig In dd.Values
                    l.Add(w.ID, w)
                Next

                Dim dds As Supplier.SupplierWhsConfigAll = Supplier.WarehouseConfigurationByAssignement(IDStredisko, Supplier.SupplierWarehouseConfigurationAssignement.ToBranch)
                For Each w As Supplier.SupplierWhsConfig In dds.Values
                    ' A configuration found only on the branch is taken whole; one present on both
                    ' levels is extended item by item.
                    If Not l.ContainsKey(w.ID) Then
                        l.Add(w.ID, w)
                    Else
                        For Each i As Supplier.SupplierWhsConfigItem In w
                            ' Items are matched on IDSupplierWarehouse, so a supplier warehouse
                            ' already listed for the customer is not added twice.
                            If Not l.Item(w.ID).Exists(i.IDSupplierWarehouse) Then
                                l.Item(w.ID).Add(i)
                            End If
                        Next
                    End If
                Next
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Only the customer-level assignment, without the branch merge done by WarehousesExternal.
        ''' Both read and write go through Supplier.WarehouseConfigurationByAssignement with the
        ''' ToCustomer assignment.
        ''' </summary>
        Public Shared Property WarehousesExternalConfig(ID As Integer) As Supplier.SupplierWhsConfigAll
            Get
                Return Supplier.WarehouseConfigurationByAssignement(ID, Supplier.SupplierWarehouseConfigurationAssignement.ToCustomer)
            End Get
            Set(value As Supplier.SupplierWhsConfigAll)
                Supplier.WarehouseConfigurationByAssignement(ID, Supplier.SupplierWarehouseConfigurationAssignement.ToCustomer) = value
            End Set
        End Property

        ''' <summary>
        ''' Category IDs allowed for the partner, stored one row per category in
        ''' SYSTEM_Kontakty_AllowCategory.
        ''' </summary>
        Public Shared Property AssignedCategories(ID As Integer) As List(Of Integer)
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    With New Database.Query
                        .Append("SELECT" & vbTab & "IDCategory FROM SYSTEM_Kontakty_AllowCategory with (nolock) WHERE" & vbTab & "IDPartner=" & ID)
                        ' ExecuteList collects the IDCategory column of every row, so a partner
                        ' with no rows yields an empty list.
                        m.CommandText = .Text : Return m.ExecuteList("IDCategory")
                    End With
                End Using
            End Get
            Set(value As List(Of Integer))
                ' Replaces the whole assignment in one batch: it deletes all of the partner's
                ' rows, then inserts one row per list entry. An empty list clears every category,
                ' and duplicate entries in the list produce duplicate rows.
                Using m As New ElvaLia.SQLClient.SQLCommand
                    With New Database.Query
                        .Append("DELETE SYSTEM_Kontakty_AllowCategory WHERE IDPartner=" & ID)
                        For Each i As Integer In value
                            .Append("INSERT SYSTEM_Kontakty_AllowCategory (IDPartner, IDCategory) SELECT " & ID & ", " & i)
                        Next
                        m.CommandText = .Text : m.ExecuteNonQuery()
                    End With
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Reads the comma-separated AllowedStocks text for the contact and turns it into distinct
        ''' positive warehouse IDs. When none remain, it returns the list from
        ''' Company.Warehouse.ListOfWarehouse(True) instead, so an empty setting means every
        ''' warehouse. Example: "3,5,,3" gives 3 and 5.
        ''' </summary>
        Public Shared Property OtherWarehouses(ID As Integer) As List(Of Integer)
            Get
                Dim l As New List(Of Integer)
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = "SELECT TOP 1 AllowedStocks FROM SYSTEM_Kontakty_CustomInfo with (nolock) WHERE  ID_Kontakt= " & ID
                        For Each i As String In m.ScalarString().Split(","c)
                            ' Pieces that do not convert to a positive integer, such as the empty
                            ' piece between two commas, are dropped. The Contains check keeps the
                            ' first occurrence of a repeated ID.
                            If (i.ToInt32(-1) > 0) Then
                                If Not l.Contains(i.ToInt32(-1)) Then l.Add(i.ToInt32(-1))
                            End If
                        Next
                    End Using
                    ' A missing or empty stored value ends here, and so does a value with no
                    ' usable IDs.
                    If (l.Count = 0) Then
                        Return Company.Warehouse.ListOfWarehouse(True)
                    End If
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : End Try
                ' On an error the exception is logged and the IDs parsed so far are returned. That
                ' may be an empty list rather than the all-warehouses fallback.
                Return l
            End Get
            Set(value As List(Of Integer))
                ' Keeps a single SYSTEM_Kontakty_CustomInfo row per contact. It takes the first
                ' existing row, or adds a new row when none exists, then writes the contact ID and
                ' the joined list into it.
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = "Select TOP 1 ID FROM SYSTEM_Kontakty_CustomInfo With (nolock) WHERE ID_Kontakt=" & ID
                        Dim idRecord As Integer = m.ScalarInt32(0)
                        ' The same lookup runs again with -1 as its empty result, so a missing row
                        ' can be told apart from a real ID. In that case Database.Table.AddRow
                        ' creates the row, and its ID replaces the 0 read above.
                        If (m.ScalarInt32(-1) = -1) Then
                            idRecord = Database.Table.AddRow("SYSTEM_Kontakty_CustomInfo")
                        End If
                        ' IDs are joined with commas, so {3, 5} becomes '3,5'. An empty list
                        ' stores an empty string, which the getter reads back as all warehouses.
                        ' Errors are logged, not thrown.
                        m.CommandText = "UPDATE SYSTEM_Kontakty_CustomInfo Set ID_Kontakt=" & ID & ", AllowedStocks='" & If(value.Count > 0, String.Join(",", value), String.Empty) & "' WHERE ID=" & idRecord
                        m.ExecuteNonQuery()
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : End Try
            End Set
        End Property

        ''' <summary>
        ''' Returns the partner in Doprava_Ostatni_Kam when that value is positive, and otherwise
        ''' the partner itself. A database error also falls back to the partner itself.
        ''' </summary>
        Public Shared ReadOnly Property IDPrijemce(IDPartner As Integer, ForDate As Date) As Integer  'ID Prijemce z ID partnera
            Get
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = "SELECT Doprava_Ostatni_Kam from SYSTEM_Kontakty where ID=" & IDPartner
                        Dim i As Integer = m.ScalarInt32
                        If i > 0 Then
                            Return i
                        Else
                            Return IDPartner
                        End If
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : Return IDPartner : End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns _NA for IDs below 1 without querying. Otherwise it returns the integer in
        ''' IDPrefferedPayment of SYSTEM_Kontakty_Settings, cast to PaymentMethods; exceptions are
        ''' rethrown.
        ''' </summary>
        Public Shared Property PreferredPaymentMethod(IDPartner As Integer) As Payments.PaymentMethods
            Get
                Dim PaymentMethod As Payments.PaymentMethods = Payments.PaymentMethods._NA
                If IDPartner < 1 Then Return PaymentMethod
                Dim Query As String = "SELECT IDPrefferedPayment FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand(Query)
                        PaymentMethod = m.ScalarInt32()
                        If PaymentMethod > 0 Then Return PaymentMethod
                    End Using
                Catch ex As Exception : Throw ex : End Try
                Return PaymentMethod
            End Get
            Set(value As Payments.PaymentMethods)
                ' Non-positive IDs are ignored. The SQL updates the settings row when one exists
                ' for the partner and inserts one otherwise, so it also works for partners without
                ' a settings row yet.
                If IDPartner > 0 Then
                    Try
                        Using m As New ElvaLia.SQLClient.SQLCommand
                            m.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings WHERE IDPartner=" & IDPartner & ") BEGIN UPDATE SYSTEM_Kontakty_Settings SET IDPrefferedPayment=" & value & "  WHERE IDPartner=" & IDPartner & " END ELSE       BEGIN INSERT INTO SYSTEM_Kontakty_Settings (IDPrefferedPayment,IDPartner) SELECT " & value & " , " & IDPartner & " END "
                            m.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.SQLCommandLogType.nouzeSobota77daysAgoAfter730)
                        End Using
                    Catch ex As Exception : Throw ex : End Try
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same lookup as the dated overload, using the current date and time.
        ''' </summary>
        Public Shared ReadOnly Property IDTransportService(IDPartner As Integer) As Integer 'Vrací výchozí dopravu partnera
            Get
                Return IDTransportService(IDPartner, Date.Now)
            End Get
        End Property

        ''' <summary>
        ''' Starts from the partner's fixed default transport and lets a weekday schedule override
        ''' it. The schedule comes from the contact's transport template when one is set, otherwise
        ''' from the partner's own rows; the first row by SortNo wins. Returns -1 when neither
        ''' source gives a value, and after a logged error returns whatever was found so far.
        ''' </summary>
        Public Shared ReadOnly Property IDTransportService(IDPartner As Integer, ForDate As Date) As Integer
            Get
                Dim DefaultID As Integer = -1

                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand("SELECT * from SYSTEM_Kontakty with (nolock) where ID=" & IDPartner)
                        Dim reader As SqlDataReader = Nothing
                        reader = m.ExecuteReader
                        If reader.Read() Then
                            ' The fixed default in Doprava_Ostatni_Val counts only when the
                            ' Doprava_Ostatni flag is 1; any other flag value, or a missing
                            ' partner row, leaves -1.
                            If reader("Doprava_Ostatni").ToString.ToInt32 = 1 Then
                                DefaultID = (reader("Doprava_Ostatni_Val").ToString.ToInt32)
                            Else
                                DefaultID = -1
                            End If
                        Else
                            DefaultID = -1
                        End If
                        ' The reader is closed before the same command object is reused for the
                        ' schedule queries below.
                        reader.Close()

                        Dim dw As Short

                        ' Schedule rows number days 1 to 7 starting from Monday, while .NET
                        ' DayOfWeek has Sunday = 0. A Sunday date therefore maps to 7, and a
                        ' Wednesday to 3.
                        Select Case ForDate.DayOfWeek
                            Case DayOfWeek.Monday : dw = 1
                            Case DayOfWeek.Tuesday : dw = 2
                            Case DayOfWeek.Wednesday : dw = 3
                            Case DayOfWeek.Thursday : dw = 4
                            Case DayOfWeek.Friday : dw = 5
                            Case DayOfWeek.Saturday : dw = 6
                            Case DayOfWeek.Sunday : dw = 7
                        End Select

                        Dim CustomTransportTemplateSortIndex As Integer = 0

                        Dim CustomTransportTemplateID As Integer
                        m.CommandText = "SELECT ID_TransportTemplate from SYSTEM_Kontakty_CustomInfo with (nolock) where ID_Kontakt = " & IDPartner
                        CustomTransportTemplateID = m.ScalarInt32.ToString.ToInt32
                        ' A positive template ID means the schedule comes from that template's
                        ' rows. Otherwise the rows stored directly against the partner are used.
                        If CustomTransportTemplateID > 0 Then
                            m.CommandText = "SELECT TOP 1 IDTransportGroup from SYSTEM_Kontakty_Transportation with (nolock) where IDTransportTemplate=" & CustomTransportTemplateID & " AND Day=" & dw & " ORDER BY SortNo ASC"
                            CustomTransportTemplateSortIndex = m.ScalarInt32
                        Else
                            m.CommandText = "SELECT TOP 1 IDTransportGroup from SYSTEM_Kontakty_Transportation with (nolock) where IDPartner=" & IDPartner & " AND Day=" & dw & " ORDER BY SortNo ASC"
                            CustomTransportTemplateSortIndex = m.ScalarInt32
                        End If

                        ' Holds the IDTransportGroup read above. A positive value replaces the
                        ' fixed default; 0 or no row keeps it.
                        If CustomTransportTemplateSortIndex > 0 Then
                            DefaultID = CustomTransportTemplateSortIndex
                        End If
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : End Try
                Return DefaultID
            End Get
        End Property

        ''' <summary>
        ''' Returns transports for the Day sorted by Transport Template and Transport Sort
        ''' </summary>
        ''' <param name="DayOfWeek"></param>
        ''' <param name="IDBranch"></param>
        ''' <param name="IDCustomer"></param>
        ''' <param name="IDCustomerBranch"></param>
        ''' <returns></returns>
        Public Shared ReadOnly Property TransportServices(DayOfWeek As DayOfWeek, IDBranch As Integer, IDCustomer As Integer, IDCustomerBranch As Integer) As List(Of Integer)
            Get
                ' Derives the destination country from the customer branch through
                ' Partner.IDCountry, then delegates to the full overload.
                Return TransportServices(DayOfWeek, IDBranch, IDCustomer, IDCustomerBranch, Partner.IDCountry(IDCustomerBranch))
            End Get
        End Property

        ''' <summary>
        ''' Returns the transport group IDs a customer branch may choose on a given day. These are
        ''' the groups that pass the general visibility filters, plus the transports explicitly
        ''' assigned to the branch, which are added regardless of those filters. Errors are logged
        ''' and an empty list is returned.
        ''' </summary>
        Public Shared ReadOnly Property TransportServices(DayOfWeek As DayOfWeek, IDBranch As Integer, IDCustomer As Integer, IDCustomerBranch As Integer, IDCountryDestination As ElvaLia.Culture.Countries) As List(Of Integer)
            Get
                Dim l As New List(Of Integer)
                Try
                    ' Stays -1 only if DayOfWeek holds a value outside the seven named days.
                    ' Otherwise it runs from 1 = Monday to 7 = Sunday, as stored in
                    ' SYSTEM_Kontakty_Transportation.
                    Dim dw As Short = -1
                    Select Case DayOfWeek
                        Case DayOfWeek.Monday : dw = 1
                        Case DayOfWeek.Tuesday : dw = 2
                        Case DayOfWeek.Wednesday : dw = 3
                        Case DayOfWeek.Thursday : dw = 4
                        Case DayOfWeek.Friday : dw = 5
                        Case DayOfWeek.Saturday : dw = 6
                        Case DayOfWeek.Sunday : dw = 7
                    End Select

                    ' Read from IDCustomer, not from the branch, and used below to restrict
                    ' cash-only customers.
                    Dim CustomerPaymentType As Payments.PaymentTypes = PaymentType(IDCustomer)

                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = ""
                        ' The SQL variable @IDCustomer receives the branch ID, so every
                        ' customer-specific lookup in the query applies to the branch.
                        m.CommandText &= vbNewLine & "Declare @IDCustomer Int =  " & IDCustomerBranch & " "
                        m.CommandText &= vbNewLine & "Declare @IDBranch Int =  " & IDBranch & " "
                        m.CommandText &= vbNewLine & "Declare @IDCountry Int =  " & IDCountryDestination & " "
                        m.CommandText &= vbNewLine & "Declare @HasTemplate Int = 0 "
                        m.CommandText &= vbNewLine & " "
                        m.CommandText &= vbNewLine & " IF @IDCustomer > 0 "
                        m.CommandText &= vbNewLine & vbTab & "BEGIN "
                        ' @HasTemplate becomes 1 when the branch has schedule rows of its own, or
                        ' rows of the transport template named in its CustomInfo, on any day of
                        ' the week. It stays 0 for branch IDs that are not above 0.
                        m.CommandText &= vbNewLine & vbTab & vbTab & "IF exists(Select distinct IDTransportGroup As IDTransport from SYSTEM_Kontakty_Transportation with (nolock) WHERE IDPartner = @IDCustomer And IDPartner !=-1 union Select distinct IDTransportGroup As IDTransport from SYSTEM_Kontakty_Transportation with (nolock) WHERE IDPartner = -1 And  IDTransportTemplate = (Select TOP 1 ID_TransportTemplate FROM SYSTEM_Kontakty_CustomInfo with (nolock) WHERE ID_Kontakt = @IDCustomer) ) "
                        m.CommandText &= vbNewLine & vbTab & vbTab & vbTab & "SET @HasTemplate = 1 "
                        m.CommandText &= vbNewLine & vbTab & vbTab & "ELSE "
                        m.CommandText &= vbNewLine & vbTab & vbTab & vbTab & "SET @HasTemplate = 0 "
                        m.CommandText &= vbNewLine & vbTab & "END "
                        m.CommandText &= vbNewLine & " ELSE "
                        m.CommandText &= vbNewLine & vbTab & "SET @HasTemplate = 0 "
                        m.CommandText &= vbNewLine & " "
                        m.CommandText &= vbNewLine & "Select  ID "
                        m.CommandText &= vbNewLine & "FROM" & vbTab & "DOPRAVA_CIS_SkupinyDoprav Dopravy with (nolock) "
                        m.CommandText &= vbNewLine & "where   ("
                        ' A group must not be hidden on the e-shop or disabled. Its branch and
                        ' destination country must match the given ones or be left at -1/NULL.
                        ' Groups flagged HideForTransportTemplates pass only when @HasTemplate is
                        ' 0.
                        m.CommandText &= vbNewLine & "        isnull(Dopravy.HideOnEshop,0) = 0 And "
                        m.CommandText &= vbNewLine & "        isnull(Dopravy.Zakazat,0)=0 And "
                        m.CommandText &= vbNewLine & "        (isnull(Dopravy.HideForTransportTemplates, 0) = 0 OR (isnull(Dopravy.HideForTransportTemplates, 0) = 1 and @HasTemplate = 0)) And "
                        m.CommandText &= vbNewLine & "        (isnull(IDStredisko,-1)=-1 Or isnull(IDStredisko,-1)=@IDBranch) AND "
                        m.CommandText &= vbNewLine & "        (isnull(IDCountry,-1)=-1 Or isnull(IDCountry,-1)=@IDCountry)  "
                        ' Customers whose payment type is CashOnly or NotSetCashOnly see only
                        ' groups with Uhrada_Hotove set. PaymentType returns CashOnly for a
                        ' missing or zero value, so customers without a stored type fall under
                        ' this rule too.
                        If CustomerPaymentType = Payments.PaymentTypes.NotSetCashOnly Or CustomerPaymentType = Payments.PaymentTypes.CashOnly Then
                            m.CommandText &= vbNewLine & "        AND isnull(Dopravy.Uhrada_Hotove,0) = 1 "
                        End If
                        m.CommandText &= vbNewLine & "        ) "
                        ' The transports in this subquery are joined with OR, so they are returned
                        ' even when they fail the general filter above.
                        m.CommandText &= vbNewLine & vbTab & vbTab & "Or Dopravy.ID in  "
                        m.CommandText &= vbNewLine & "(  "
                        ' With a branch, the subquery adds its fixed default transport, plus its
                        ' own and its template's schedule rows for this weekday only.
                        If IDCustomerBranch > 0 Then
                            m.CommandText &= vbNewLine & vbTab & vbTab & "Select Doprava_ostatni_val As IDTransport from SYSTEM_Kontakty with (nolock) where ID=@IDCustomer  "
                            m.CommandText &= vbNewLine & vbTab & vbTab & "union "
                            m.CommandText &= vbNewLine & vbTab & vbTab & "Select distinct IDTransportGroup As IDTransport from SYSTEM_Kontakty_Transportation with (nolock) WHERE Day = " & dw & " AND IDPartner = @IDCustomer And IDPartner !=-1 "
                            m.CommandText &= vbNewLine & vbTab & vbTab & "union "
                            m.CommandText &= vbNewLine & vbTab & vbTab & "Select distinct IDTransportGroup As IDTransport from SYSTEM_Kontakty_Transportation with (nolock) WHERE Day = " & dw & " AND IDPartner = -1 And  IDTransportTemplate = (Select TOP 1 ID_TransportTemplate FROM SYSTEM_Kontakty_CustomInfo with (nolock) WHERE ID_Kontakt = @IDCustomer ) "
                        Else
                            ' Without a branch, the only extra transport is the B2C default from
                            ' the e-shop configuration of IDBranch.
                            m.CommandText &= vbNewLine & vbTab & vbTab & "Select " & Config.Configuration(Of Config.Global.Internet.EshopV9).O(IDBranch).B2C.DefaultTransportService & " As IDTransport  "
                        End If
                        m.CommandText &= vbNewLine & vbTab & vbTab & ") "
                        m.CommandText &= vbNewLine & "        "

                        ' Replaces the empty list with the ID column of every returned row; each
                        ' group row matches at most once.
                        l = m.ExecuteList("ID")
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : End Try
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Transports grouped by weekday. The outer key is the DayOfWeek and the inner list is
        ''' keyed by transport ID, so each transport appears at most once per day. Enumeration
        ''' follows ascending IDs, and each CustomerTransport keeps its schedule sort number.
        ''' </summary>
        Public Class CustomerTransports
            Inherits SortedList(Of DayOfWeek, SortedList(Of Integer, CustomerTransport))

            ''' <summary>
            ''' Distinct transport IDs across all days, in the order first met while walking the
            ''' days from Sunday to Saturday.
            ''' </summary>
            ReadOnly Property IDs As List(Of Integer)
                Get
                    Dim l As New List(Of Integer)
                    For Each d In Me.Values
                        For Each t In d.Keys
                            If Not l.Contains(t) Then l.Add(t)
                        Next
                    Next
                    Return l
                End Get
            End Property

            ''' <summary>
            ''' Distinct IDs for one day; a day with no entry yields an empty list.
            ''' </summary>
            ReadOnly Property IDs(Day As DayOfWeek) As List(Of Integer)
                Get
                    Dim l As New List(Of Integer)
                    If Me.ContainsKey(Day) Then
                        For Each t In MyBase.Item(Day).Keys
                            If Not l.Contains(t) Then l.Add(t)
                        Next
                    End If
                    Return l
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Record of one scheduled transport. Its values are set only through the constructor, via
        ''' the auto-property backing fields.
        ''' </summary>
        Public Class CustomerTransport

            ReadOnly Property ID As Integer = -1
            ReadOnly Property Name As String = ""
            ReadOnly Property Sort As Integer = -1

            Sub New(ID As Integer, Name As String, Sort As Integer)
                Me._ID = ID
                Me._Name = Name
                Me._Sort = Sort
            End Sub

        End Class

        ''' <summary>
        ''' Builds the customer's weekly transport plan from its own schedule rows and the rows of
        ''' its transport template. When neither source yields anything, the fixed default transport
        ''' is offered on every day with sort number 0. Exceptions are rethrown.
        ''' </summary>
        Public Shared Function GetTransportList(IDCustomer As Integer) As CustomerTransports
            Dim l As New CustomerTransports
            Try
                Using m As New ElvaLia.SQLClient.SQLCommand
                    With New Database.Query
                        .Append("DECLARE" & vbTab & vbTab & vbTab & "@IDCustomer int = " & IDCustomer)
                        ' The table variable gathers both sources with UNION, which also drops
                        ' identical (ID, SortNo, Day) rows. The join to DOPRAVA_CIS_SkupinyDoprav
                        ' then supplies the names and drops IDs that have no group row.
                        .Append("DECLARE" & vbTab & vbTab & vbTab & "@Transports table (ID int, SortNo int, TransportDay int)")
                        .Append("insert into" & vbTab & vbTab & "@Transports (ID, SortNo ,TransportDay)")
                        .Append("Select distinct" & vbTab & "IDTransportGroup , SortNo, [Day] ")
                        .Append("from" & vbTab & vbTab & vbTab & "    SYSTEM_Kontakty_Transportation with (nolock) ")
                        .Append("WHERE" & vbTab & vbTab & vbTab & "    IDPartner = @IDCustomer And IDPartner !=-1 ")
                        .Append("union ")
                        .Append("Select distinct" & vbTab & "IDTransportGroup , SortNo, [Day] ")
                        .Append("from" & vbTab & vbTab & vbTab & "    SYSTEM_Kontakty_Transportation with (nolock) ")
                        .Append("WHERE" & vbTab & vbTab & vbTab & "    IDPartner = -1 And  IDTransportTemplate = (Select TOP 1 ID_TransportTemplate FROM SYSTEM_Kontakty_CustomInfo with (nolock) WHERE ID_Kontakt = @IDCustomer) ")
                        .Append("SELECT" & vbTab & "Transports.ID ,")
                        .Append(vbTab & vbTab & "Transports.TransportDay ,")
                        .Append(vbTab & vbTab & "Transports.SortNo ,")
                        .Append(vbTab & vbTab & "TransportList.NazevDopravy ")
                        .Append("FROM" & vbTab & "@Transports Transports ")
                        .Append(vbTab & vbTab & "JOIN ")
                        .Append(vbTab & vbTab & "DOPRAVA_CIS_SkupinyDoprav TransportList ON TransportList.ID = Transports.ID ")
                        m.CommandText = .Text
                        While m.Read
                            Dim tID As Integer = m.ReadInt32("ID", -1)
                            Dim tName As String = m.ReadString("NazevDopravy")
                            Dim tSort As Integer = m.ReadInt32("SortNo", 0)
                            ' Stored days run from 1 (Monday) to 7 (Sunday), and Mod 7 turns 7
                            ' into 0 to match .NET Sunday. For example 3 stays Wednesday and 7
                            ' becomes Sunday. A missing day reads as 0, which is also Sunday.
                            Dim tDay As DayOfWeek = CType(m.ReadInt32("TransportDay", 0) Mod 7, DayOfWeek)
                            If Not l.ContainsKey(tDay) Then
                                l.Add(tDay, New SortedList(Of Integer, CustomerTransport))
                            End If
                            ' When the same transport appears twice on one day with different sort
                            ' numbers, the first row read is kept.
                            If Not l(tDay).ContainsKey(tID) Then
                                l(tDay).Add(tID, New CustomerTransport(tID, tName, tSort))
                            End If
                        End While
                        ' Runs only when no schedule rows exist at all; the same Query object is
                        ' cleared and reused for the fallback.
                        If l.Count = 0 Then
                            .Clear()
                            .Append("DECLARE" & vbTab & vbTab & vbTab & "@IDCustomer int = " & IDCustomer)
                            .Append("SELECT     " & vbTab & "    TransportList.ID ,")
                            .Append(vbTab & vbTab & "            TransportList.NazevDopravy ")
                            .Append("FROM" & vbTab & "            DOPRAVA_CIS_SkupinyDoprav TransportList  ")
                            .Append("WHERE              TransportList.ID = (SELECT Doprava_ostatni_val IDTransport from SYSTEM_Kontakty with (nolock) where ID=@IDCustomer )")
                            m.CommandText = .Text
                            While m.Read
                                Dim tID As Integer = m.ReadInt32("ID", -1)
                                Dim tName As String = m.ReadString("NazevDopravy")
                                ' The default transport is copied into all seven days, so the
                                ' result has the same shape as a scheduled plan.
                                For Each d As DayOfWeek In GetType(DayOfWeek).GetEnumValues()
                                    If Not l.ContainsKey(d) Then
                                        l.Add(d, New SortedList(Of Integer, CustomerTransport))
                                    End If
                                    If Not l(d).ContainsKey(tID) Then
                                        l(d).Add(tID, New CustomerTransport(tID, tName, 0))
                                    End If
                                Next
                            End While

                        End If
                    End With
                End Using
            Catch ex As Exception : Throw : End Try
            Return l
        End Function

        ''' <summary>
        ''' Reads VychoziFormaUhrady. Zero, a missing row or an error yields CashOnly, which makes
        ''' TransportServices restrict the customer to cash-payable transports.
        ''' </summary>
        Public Shared Property PaymentType(ID As Integer) As Payments.PaymentTypes
            Get
                Try
                    Using SQLcmd As New ElvaLia.SQLClient.SQLCommand("SELECT VychoziFormaUhrady from SYSTEM_Kontakty with (nolock) where ID=" & ID)
                        Dim i As Integer = SQLcmd.ScalarInt32(0)
                        If i <> 0 Then
                            Return CType(i, Payments.PaymentTypes)
                        End If
                        Return Payments.PaymentTypes.CashOnly
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : Return Payments.PaymentTypes.CashOnly : End Try
            End Get
            Set(value As Payments.PaymentTypes)
                ' Writes the enum as its integer value without an existence check, so the partner
                ' row must already exist.
                Using m As New ElvaLia.SQLClient.SQLCommand("UPDATE SYSTEM_Kontakty SET VychoziFormaUhrady=" & CType(value, Integer) & " where ID=" & ID)
                    m.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.SQLCommandLogType.nouzeSobota77daysAgoAfter730)
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Returns an empty Coordinates for IDs that are not above 0, for a missing row, or after a
        ''' logged error. Latitude and longitude are set only when their stored text parses as a
        ''' number, so one of them may stay unset while the other is filled.
        ''' </summary>
        Public Shared Property Coordinates(ID As Integer) As Coordinates
            Get
                Using Com As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim P As New Coordinates
                        If ID <= 0 Then Return P
                        ' NULL columns come back as empty strings, which fail to parse and leave
                        ' the matching coordinate unset.
                        Com.CommandText = "SELECT     IsNull(GPSLat, '') GPSLat, IsNull(GPSLon, '') GPSLon FROM SYSTEM_Kontakty with (nolock) WHERE  ID=" & ID
                        If Com.Read Then
                            Dim G As String = Com.Reader("GPSLat").ToString().ToDouble()
                            Dim l As Double
                            If Double.TryParse(G, l) Then
                                P.Lat = l
                            End If
                            Dim lng As String = Com.Reader("GPSLon").ToString().ToDouble()
                            Dim Lat As Double
                            If Double.TryParse(lng, Lat) Then
                                P.Lng = Lat
                            End If
                        End If
                        Return P
                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                        Return New Coordinates
                    End Try
                End Using
            End Get
            Set(value As Coordinates)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        ' Writes only when a filled object is given. Passing Nothing or an empty
                        ' Coordinates leaves the stored position unchanged rather than clearing
                        ' it.
                        If value IsNot Nothing AndAlso value.IsNothing = False Then
                            ' Invariant culture keeps the decimal separator a dot, so 50.08 is
                            ' stored as '50.08' whatever the regional settings of the running
                            ' process.
                            m.CommandText = "UPDATE SYSTEM_Kontakty SET GPSLat='" & value.Lat.Value.ToString(Globalization.CultureInfo.InvariantCulture) & "', GPSLon='" & value.Lng.Value.ToString(Globalization.CultureInfo.InvariantCulture) & "' WHERE ID=" & ID
                            m.ExecuteNonQuery()
                        End If
                    Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' A partner without a settings row reads as 0 cast to BonusPointsTypes. The setter updates
        ''' the settings row or inserts one when it is missing.
        ''' </summary>
        Public Shared Property BonusPointsType(IDPartner As Integer) As BonusPointsTypes
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "SELECT BonusPointsType FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner
                    Return CType(m.ScalarInt32(0), BonusPointsTypes)
                End Using
            End Get
            Set(value As BonusPointsTypes)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & ") BEGIN UPDATE SYSTEM_Kontakty_Settings SET BonusPointsType=" & value & "  WHERE IDPartner=" & IDPartner & " END ELSE       BEGIN INSERT INTO SYSTEM_Kontakty_Settings (BonusPointsType,IDPartner) SELECT " & value & " , " & IDPartner & " END    "
                    m.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Returns 0 when the partner has no settings row; the setter uses the same
        ''' update-or-insert pattern as BonusPointsType.
        ''' </summary>
        Public Shared Property BonusPointsProfilID(IDPartner As Integer) As Integer
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "SELECT BonusPointsProfil FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner
                    Return m.ScalarInt32(0)
                End Using
            End Get
            Set(value As Integer)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & ") BEGIN UPDATE SYSTEM_Kontakty_Settings SET BonusPointsProfil=" & value & "  WHERE IDPartner=" & IDPartner & " END ELSE       BEGIN INSERT INTO SYSTEM_Kontakty_Settings (BonusPointsProfil,IDPartner) SELECT " & value & " , " & IDPartner & " END    "
                    m.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Combines the notification profile of the partner's e-shop branch with a language taken
        ''' from the partner's CustomInfo or, failing that, from the branch. A language that is
        ''' still _NA falls back to the global default language, and the per-event switches come
        ''' from GetNotificationEvents. A missing partner or an error gives a new default setting.
        ''' </summary>
        Public Shared ReadOnly Property NotifierConfiguration(ID As Integer) As PartnerNotificationSetting
            Get
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        Dim nSet As New PartnerNotificationSetting
                        ' The CustomInfo join only accepts a non-negative NotificationLanguageID,
                        ' so a negative stored language lets the branch language apply. Both LEFT
                        ' JOINs keep the partner row when the branch or CustomInfo row is missing,
                        ' and isnull turns those gaps into -1.
                        m.CommandText = vbCrLf &
                            vbTab & "SELECT" & vbTab & vbTab & "isnull(PROVOZOVNY_CIS_Strediska.NotificationVersionID, -1)" & New String(vbTab(0), 24) & "NotificationVersionID, " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "isnull(isnull(SYSTEM_Kontakty_CustomInfo.NotificationLanguageID, PROVOZOVNY_CIS_Strediska.NotificationLanguageID), -1)" & vbTab & "NotificationLanguageID " & vbCrLf &
                            vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock) " & vbCrLf &
                            vbTab & "LEFT JOIN" & vbTab & "SYSTEM_Kontakty_CustomInfo" & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SYSTEM_Kontakty_CustomInfo.ID_Kontakt = SYSTEM_Kontakty.ID " & vbCrLf &
                            New String(vbTab(0), 16) & "AND SYSTEM_Kontakty_CustomInfo.NotificationLanguageID >= 0 " & vbCrLf &
                            vbTab & "LEFT jOIN" & vbTab & "PROVOZOVNY_CIS_Strediska" & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "PROVOZOVNY_CIS_Strediska.ID = SYSTEM_Kontakty.Eshop_IDStredisko " & vbCrLf &
                            vbTab & "WHERE" & vbTab & vbTab & "SYSTEM_Kontakty.ID = " & ID & " " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab
                        If m.Read Then
                            nSet.Profile = m.ReadInt32("NotificationVersionID", -1)
                            nSet.Language = m.ReadInt32("NotificationLanguageID", -1)
                            If nSet.Language = ElvaLia.Culture.Languages._NA Then nSet.Language = Config.Configuration(Of Config.Global.Localization.CountryOptions).O.DefaultLanguage

                            nSet.SupportedEvents = GetNotificationEvents(ID)
                            Return nSet
                        Else
                            Return New PartnerNotificationSetting
                        End If
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New PartnerNotificationSetting
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Starts with every NotificationEvents value enabled, then applies the partner's stored
        ''' overrides, so events without a row stay enabled. An error returns an empty list rather
        ''' than the all-enabled one.
        ''' </summary>
        Private Shared Function GetNotificationEvents(PartnerID As Integer) As SortedList(Of Notifier.NotificationEvents, Boolean)
            Try
                Dim l As New SortedList(Of Notifier.NotificationEvents, Boolean)
                For Each [Event] As Notifier.NotificationEvents In System.Enum.GetValues(GetType(Notifier.NotificationEvents))
                    If Not l.ContainsKey([Event]) Then
                        l.Add([Event], True)
                    End If
                Next
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = vbCrLf &
                        vbTab & "SELECT" & vbTab & vbTab & "isnull(GLOBAL_Notifications_EventsForPartners.EventID, -1)" & vbTab & vbTab & "EventID, " & vbCrLf &
                        vbTab & vbTab & vbTab & vbTab & "isnull(GLOBAL_Notifications_EventsForPartners.Enabled, 0)" & vbTab & vbTab & "Enabled " & vbCrLf &
                        vbTab & "FROM" & vbTab & vbTab & "GLOBAL_Notifications_EventsForPartners" & vbTab & vbTab & vbTab & "with (nolock) " & vbCrLf &
                        vbTab & "WHERE" & vbTab & vbTab & "GLOBAL_Notifications_EventsForPartners.PartnerID = " & PartnerID & " " & vbCrLf &
                        vbTab & " "
                    While m.Read
                        ' Stored event IDs that are not in the enum are ignored, and any stored
                        ' Enabled value other than 1 switches the event off.
                        If l.ContainsKey(m.ReadInt32("EventID", -1)) Then
                            l(m.ReadInt32("EventID", -1)) = m.ReadInt32("Enabled", -1) = 1
                        End If
                    End While
                End Using
                Return l
            Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New SortedList(Of Notifier.NotificationEvents, Boolean)
            End Try
        End Function

        ''' <summary>
        ''' The defaults (-1 and _NA) mark an unconfigured setting; NotifierConfiguration returns
        ''' this default object when loading fails.
        ''' </summary>
        Public Class PartnerNotificationSetting
            Public Property Profile As Integer = -1
            Public Property Language As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA
            Public Property SupportedEvents As New SortedList(Of Notifier.NotificationEvents, Boolean)
        End Class

#Region "Custom orders"

        ''' <summary>
        ''' Reads the custom-order mode and profile for a partner: per transport when TransportID is
        ''' positive, otherwise at partner level. When the per-transport row is missing and
        ''' TryWithoutTransport is set, the partner-level row is used instead. Any other missing row
        ''' gives a new CustomOrderInfo, and exceptions are rethrown.
        ''' </summary>
        Public Shared Property CustomOrderInfo(IDPartner As Integer, TransportID As Integer, TryWithoutTransport As Boolean) As Documents.Orders.Customer.CustomOrders.CustomOrderInfo
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        If TransportID > 0 Then
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom, " & 0 & ")" & vbTab & vbTab & "OrderCustom, " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & "isnull(OrderCustom_IDProfile, -1)" & New String(vbTab(0), 23) & "OrderCustom_IDProfile " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & vbCrLf &
                                vbTab & vbTab & vbTab & "AND IDTransport = " & TransportID
                        Else
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom, " & 0 & ")" & vbTab & vbTab & "OrderCustom, " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & "isnull(OrderCustom_IDProfile, -1)" & New String(vbTab(0), 23) & "OrderCustom_IDProfile " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_Settings" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner
                        End If
                        If m.Read Then
                            Dim co As New Documents.Orders.Customer.CustomOrders.CustomOrderInfo
                            ' IsSet marks that a stored row was found, so callers can tell stored
                            ' settings from the default object returned below.
                            co.IsSet = True
                            co.CustomOrderType = CType(m.ReadInt32("OrderCustom"), Documents.Orders.CustomOrderTypes)
                            co.ProfileID = m.ReadInt32("OrderCustom_IDProfile")
                            Return co
                        Else
                            If TransportID > 0 And TryWithoutTransport Then
                                ' The nested call passes -1 and False, so the fallback adds at
                                ' most one extra lookup and cannot recurse further.
                                Return CustomOrderInfo(IDPartner, -1, False)
                            Else
                                Return New Documents.Orders.Customer.CustomOrders.CustomOrderInfo
                            End If

                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get
            Set(value As Documents.Orders.Customer.CustomOrders.CustomOrderInfo)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        ' For per-transport settings, an IsSet value is upserted into
                        ' SYSTEM_Kontakty_SettingsByTransport. A value that is not set deletes
                        ' that transport's row, so reads fall back to partner level again.
                        If TransportID > 0 Then
                            If value.IsSet Then
                                m.CommandText = vbCrLf &
                                    vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & IDPartner & " AND IDTransport=" & TransportID & ") " & vbCrLf &
                                    vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                    vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport " & vbCrLf &
                                    vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom = " & value.CustomOrderType & ", " & vbCrLf &
                                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OrderCustom_IDProfile = " & value.ProfileID & "  " & vbCrLf &
                                    vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                    vbTab & vbTab & vbTab & vbTab & vbTab & "AND IDTransport=" & TransportID & " " & vbCrLf &
                                    vbTab & vbTab & "END " & vbCrLf &
                                    vbTab & "ELSE       " & vbCrLf &
                                    vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                    vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport (OrderCustom, OrderCustom_IDProfile, IDPartner, IDTransport) " & vbCrLf &
                                    vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & value.CustomOrderType & ", " & value.ProfileID & ", " & IDPartner & ", " & TransportID & " " & vbCrLf &
                                    vbTab & vbTab & "END " & vbCrLf &
                                    "   "
                            Else
                                m.CommandText = vbCrLf &
                                    vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & IDPartner & " AND IDTransport=" & TransportID & ") " & vbCrLf &
                                    vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                    vbTab & vbTab & vbTab & "DELETE FROM" & vbTab & "SYSTEM_Kontakty_SettingsByTransport " & vbCrLf &
                                    vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                    vbTab & vbTab & vbTab & vbTab & vbTab & "AND IDTransport=" & TransportID & " " & vbCrLf &
                                    vbTab & vbTab & "END " & vbCrLf &
                                    "   "
                            End If
                        Else
                            ' At partner level the row is upserted whether or not IsSet is true;
                            ' this branch never deletes.
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & ") " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_Settings " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom = " & value.CustomOrderType & ", " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OrderCustom_IDProfile = " & value.ProfileID & "  " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_Settings (OrderCustom, OrderCustom_IDProfile, IDPartner) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & value.CustomOrderType & ", " & value.ProfileID & ", " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        End If
                        m.ExecuteNonQuery()
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Whether a given order type is allowed; the order type selects the column suffix, so
        ''' Skladova reads OrderCustom_Stock. Unknown order types read as False and writes to them
        ''' are ignored. A missing row also reads as False.
        ''' </summary>
        Public Shared Property CustomOrderAllow(IDPartner As Integer, TransportID As Integer, OrderType As Documents.Orders.Customer.DruhObjednavky) As Boolean
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return False
                        End Select
                        ' A positive TransportID reads the per-transport row and anything else
                        ' reads the partner-level row. Unlike CustomOrderInfo, there is no
                        ' fallback from one to the other here.
                        If TransportID > 0 Then
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & ", 0)" & New String(vbTab(0), 6) & "Allow " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & vbCrLf &
                                vbTab & vbTab & vbTab & "AND IDTransport = " & TransportID
                        Else
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & ", 0)" & New String(vbTab(0), 6) & "Allow " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_Settings" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner
                        End If
                        If m.Read Then
                            ' Only a stored 1 counts as allowed; NULL is turned into 0 by isnull
                            ' in the query.
                            Return m.ReadInt32("Allow") = 1
                        Else
                            Return False
                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get
            Set(value As Boolean)
                ' Upserts the flag as 1 or 0 into the column picked by the suffix, per transport
                ' or at partner level, with the same TransportID rule as the getter.
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return
                        End Select
                        If TransportID > 0 Then

                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & IDPartner & " AND IDTransport=" & TransportID & ") " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & " = " & If(value, 1, 0) & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND IDTransport=" & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & ", " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDTransport) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & If(value, 1, 0) & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & ", " & vbCrLf &
                                New String(vbTab(0), 7) & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        Else
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & " ) " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_Settings " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & " = " & If(value, 1, 0) & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_Settings (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & ", " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & If(value, 1, 0) & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        End If
                        m.ExecuteNonQuery()
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Alternative stock for an order type, read from
        ''' OrderCustom_&lt;suffix&gt;_IDAlternativeStock. Returns -1 for an unknown order type, a
        ''' missing row or a NULL value.
        ''' </summary>
        Public Shared Property CustomOrderIDAlternativeStock(IDPartner As Integer, TransportID As Integer, OrderType As Documents.Orders.Customer.DruhObjednavky) As Integer
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return -1
                        End Select
                        If TransportID > 0 Then
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & "_IDAlternativeStock, -1)" & vbTab & "IDAlternativeStock " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & vbCrLf &
                                vbTab & vbTab & vbTab & "AND IDTransport = " & TransportID
                        Else
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & "_IDAlternativeStock, -1)" & vbTab & "IDAlternativeStock " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_Settings" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner
                        End If
                        If m.Read Then
                            Return m.ReadInt32("IDAlternativeStock")
                        Else
                            Return -1
                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get

            Set(value As Integer)
                ' Writes the stock ID unchanged, so storing -1 reads back exactly like a NULL or
                ' missing row.
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return
                        End Select
                        If TransportID > 0 Then
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & IDPartner & " AND IDTransport=" & TransportID & ") " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & "_IDAlternativeStock = " & value & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND IDTransport=" & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & "_IDAlternativeStock, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDTransport) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & value & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & ", " & vbCrLf &
                                New String(vbTab(0), 7) & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        Else
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & " ) " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_Settings " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & "_IDAlternativeStock = " & value & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_Settings (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & "_IDAlternativeStock, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & value & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        End If
                        m.ExecuteNonQuery()
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Per-order-type flag read from OrderCustom_&lt;suffix&gt;_TakeBO. Only a stored 1 reads
        ''' as True; unknown types and missing rows read as False.
        ''' </summary>
        Public Shared Property CustomOrderTakeBO(IDPartner As Integer, TransportID As Integer, OrderType As Documents.Orders.Customer.DruhObjednavky) As Boolean
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return False
                        End Select
                        If TransportID > 0 Then
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & "_TakeBO, 0)" & vbTab & vbTab & vbTab & vbTab & "TakeBO " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & vbCrLf &
                                vbTab & vbTab & vbTab & "AND IDTransport = " & TransportID
                        Else
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & "_TakeBO, 0)" & vbTab & vbTab & vbTab & vbTab & "TakeBO " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_Settings" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner
                        End If
                        If m.Read Then
                            Return m.ReadInt32("TakeBO") = 1
                        Else
                            Return False
                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get
            Set(value As Boolean)
                ' Same upsert shape as the CustomOrderAllow setter, writing 1 or 0 into the
                ' _TakeBO column.
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return
                        End Select
                        If TransportID > 0 Then

                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & IDPartner & " AND IDTransport=" & TransportID & ") " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & "_TakeBO = " & If(value, 1, 0) & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND IDTransport=" & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & "_TakeBO, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDTransport) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & If(value, 1, 0) & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & ", " & vbCrLf &
                                New String(vbTab(0), 7) & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        Else
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & " ) " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_Settings " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & "_TakeBO = " & If(value, 1, 0) & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_Settings (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & "_TakeBO, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & If(value, 1, 0) & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        End If
                        m.ExecuteNonQuery()
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Transport set for an order type in OrderCustom_&lt;suffix&gt;_IDTransport. Returns -1
        ''' for an unknown order type or a NULL column, and 0 when no row exists.
        ''' </summary>
        Public Shared Property CustomOrderIDTransport(IDPartner As Integer, TransportID As Integer, OrderType As Documents.Orders.Customer.DruhObjednavky) As Integer
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return -1
                        End Select
                        If TransportID > 0 Then
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & "_IDTransport, -1) IDTransport " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & vbCrLf &
                                vbTab & vbTab & vbTab & "AND IDTransport = " & TransportID
                        Else
                            m.CommandText = " " & vbCrLf &
                                vbTab & "SELECT" & vbTab & vbTab & "isnull(OrderCustom_" & OrderTypeSuffix & "_IDTransport, -1) IDTransport " & vbCrLf &
                                vbTab & "FROM" & vbTab & vbTab & "SYSTEM_Kontakty_Settings" & vbTab & vbTab & "with (nolock) " & vbCrLf &
                                vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner
                        End If
                        If m.Read Then
                            Return m.ReadInt32("IDTransport")
                        Else
                            Return 0
                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get

            Set(value As Integer)
                ' Upserts the transport ID into the column for the order type; unknown order types
                ' leave the database untouched.
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        Dim OrderTypeSuffix As String = ""
                        Select Case OrderType
                            Case Documents.Orders.Customer.DruhObjednavky.Bezna
                                OrderTypeSuffix = "Basic"
                            Case Documents.Orders.Customer.DruhObjednavky.Intradenni
                                OrderTypeSuffix = "Intraday"
                            Case Documents.Orders.Customer.DruhObjednavky.Skladova
                                OrderTypeSuffix = "Stock"
                            Case Documents.Orders.Customer.DruhObjednavky.SkladovaVyrobce
                                OrderTypeSuffix = "StockProducent"
                            Case Documents.Orders.Customer.DruhObjednavky.Osobni
                                OrderTypeSuffix = "PersonalFast"
                            Case Else
                                Return
                        End Select
                        If TransportID > 0 Then
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & IDPartner & " AND IDTransport=" & TransportID & ") " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & "_IDTransport = " & value & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND IDTransport=" & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_SettingsByTransport (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & "_IDTransport, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDTransport) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & value & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & ", " & vbCrLf &
                                New String(vbTab(0), 7) & TransportID & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        Else
                            m.CommandText = vbCrLf &
                                vbTab & "IF EXISTS (SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & IDPartner & ") " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty_Settings " & vbCrLf &
                                vbTab & vbTab & vbTab & "SET" & vbTab & vbTab & vbTab & "OrderCustom_" & OrderTypeSuffix & "_IDTransport = " & value & " " & vbCrLf &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "IDPartner = " & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                vbTab & "ELSE       " & vbCrLf &
                                vbTab & vbTab & "BEGIN" & vbTab & vbCrLf &
                                vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & vbTab & "SYSTEM_Kontakty_Settings (" & vbCrLf &
                                New String(vbTab(0), 8) & "OrderCustom_" & OrderTypeSuffix & "_IDTransport, " & vbCrLf &
                                New String(vbTab(0), 8) & "IDPartner) " & vbCrLf &
                                vbTab & vbTab & vbTab & "SELECT" & vbTab & vbTab & vbTab & value & ", " & vbCrLf &
                                New String(vbTab(0), 7) & IDPartner & " " & vbCrLf &
                                vbTab & vbTab & "END " & vbCrLf &
                                "   "
                        End If
                        m.ExecuteNonQuery()
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Order types a partner may use. When custom orders are configured, these are the types
        ''' whose configuration has Allow set; otherwise only Bezna. IDProvozovna is used instead of
        ''' IDPartner unless it is -1. An error yields an empty list.
        ''' </summary>
        Public Shared ReadOnly Property AllowedOrderTypes(IDPartner As Integer, IDProvozovna As Integer, TransportID As Integer) As List(Of Documents.Orders.Customer.DruhObjednavky)
            Get
                Dim l As New List(Of Documents.Orders.Customer.DruhObjednavky)
                Try
                    Dim CO As Documents.Orders.Customer.CustomOrders.CustomOrderConfiguration = New Documents.Orders.Customer.CustomOrders.CustomOrderConfiguration(If(IDProvozovna = -1, IDPartner, IDProvozovna), TransportID)
                    If CO.HasCustomOrder Then
                        For Each c As KeyValuePair(Of Documents.Orders.Customer.DruhObjednavky, Documents.Orders.Customer.CustomOrders.CustomOrderConfigurationOrderType) In CO.Configurations
                            If c.Value.Allow Then
                                l.Add(c.Key)
                            End If
                        Next
                    Else
                        l.Add(Documents.Orders.Customer.DruhObjednavky.Bezna)
                    End If
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    l = New List(Of Documents.Orders.Customer.DruhObjednavky)
                End Try
                Return l
            End Get
        End Property

#End Region 'Custom orders

#Region "Parent"

        ''' <summary>
        ''' Parent partner from ID_Materska; NULL, zero and negative values all become -1. Errors
        ''' are rethrown.
        ''' </summary>
        Public Shared ReadOnly Property ParentPartnerID(ID As Integer) As Integer
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        m.CommandText = "SELECT ISNULL(ID_Materska, -1) from SYSTEM_KONTAKTY WHERE ID=" & ID
                        Dim i As Integer = m.ScalarInt32()
                        If i > 0 Then
                            Return i
                        Else
                            Return -1
                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Same pattern for ID_MaterskaDodAdresa, with the ID passed as a command parameter.
        ''' </summary>
        Public Shared ReadOnly Property ParentPartnerBranchID(ID As Integer) As Integer
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Try
                        m.CommandText = "SELECT ISNULL(ID_MaterskaDodAdresa, -1) from SYSTEM_KONTAKTY WHERE ID = @ID"
                        m.AddParameter("@ID", SqlDbType.Int, ID)
                        Dim i As Integer = m.ScalarInt32()
                        If i > 0 Then
                            Return i
                        Else
                            Return -1
                        End If
                    Catch ex As Exception : Throw ex : End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Chooses the price type. BezDPH is returned only when the partner's region is not
        ''' Tuzemsko, the partner is PlatceDPH, and the branch's region is also not Tuzemsko; every
        ''' other case, including non-positive partner IDs, gives VcetneDPH. A non-positive branch
        ''' ID falls back to the partner, so a foreign PlatceDPH partner whose branch is in Tuzemsko
        ''' still gets VcetneDPH.
        ''' </summary>
        Public Shared Function IDTypCeny(PartnerID As Integer, PartnerBranchID As Integer) As ElvaLia.Documents.TypCeny
            If PartnerID <= 0 Then Return ElvaLia.Documents.TypCeny.VcetneDPH
            If PartnerBranchID <= 0 Then PartnerBranchID = PartnerID
            Dim PriceType As ElvaLia.Documents.TypCeny = ElvaLia.Documents.TypCeny.VcetneDPH
            If Partner.Region(PartnerID).IDRegion <> ElvaLia.Culture.Regions.Tuzemsko Then
                If Partner.PlatceDPH(PartnerID) Then
                    If Partner.Region(PartnerBranchID).IDRegion <> ElvaLia.Culture.Regions.Tuzemsko Then PriceType = ElvaLia.Documents.TypCeny.BezDPH
                End If
            End If
            Return PriceType

        End Function

#End Region 'Parent

#Region "Credit"

        ''' <summary>
        ''' Free-text rating from the contact's CustomInfo row, trimmed. An error reads as an empty
        ''' string.
        ''' </summary>
        Public Shared Property Rating(ID_Kontakt As Integer) As String
            Get
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = "SELECT Rating FROM SYSTEM_Kontakty_CustomInfo with (nolock) where ID_Kontakt=" & ID_Kontakt
                        Return m.ScalarString().Trim
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : Return "" : End Try
            End Get
            Set(value As String)
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        ' When exactly one CustomInfo row exists, it is updated in place. With no
                        ' row, or with several, a new row is created and bound to the contact.
                        m.CommandText = "SELECT Count(ID) FROM SYSTEM_Kontakty_CustomInfo with (nolock) WHERE ID_Kontakt=" & ID_Kontakt
                        If m.ScalarInt32(0) = 1 Then
                            m.CommandText = "UPDATE SYSTEM_Kontakty_CustomInfo SET Rating=@Rating WHERE ID_Kontakt=" & ID_Kontakt
                        Else
                            Dim ID As Integer = Database.Table.AddRow("SYSTEM_Kontakty_CustomInfo")
                            m.CommandText = "UPDATE SYSTEM_Kontakty_CustomInfo SET ID_Kontakt=" & ID_Kontakt & ", Rating=@Rating WHERE ID = " & ID
                        End If
                        ' Nothing is stored as an empty string. The rating goes in as a parameter,
                        ' so its text never becomes part of the SQL.
                        m.AddParameter("@Rating", SqlDbType.NVarChar, If(value, ""))
                        m.ExecuteNonQuery()
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : End Try
            End Set
        End Property

        ''' <summary>
        ''' Credit limit after the due date. A positive stored value is returned; zero, NULL or a
        ''' missing row give DefaultCustomerCreditOverdue from the partner configuration. The column
        ''' is first tested through ReadInt32, then returned through ReadDouble.
        ''' </summary>
        Public Shared Property KreditPoSplatnosti(IDPartner As Integer) As Double
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "SELECT KreditPoSplatnosti FROM SYSTEM_Kontakty with (nolock) where ID=" & IDPartner
                    If m.Read Then
                        If m.ReadInt32("KreditPoSplatnosti") > 0 Then
                            Return Numeric.ToDouble(m.ReadDouble("KreditPoSplatnosti"))
                        Else
                            Return Config.Configuration(Of Config.Global.Partners.Partner).O.DefaultCustomerCreditOverdue
                        End If
                    Else
                        Return Config.Configuration(Of Config.Global.Partners.Partner).O.DefaultCustomerCreditOverdue
                    End If
                End Using
            End Get

            Set(value As Double)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    ' Numeric.ToSQLFormat turns the double into SQL literal text. Storing 0 makes
                    ' the getter return the configured default.
                    m.CommandText = "UPDATE SYSTEM_Kontakty SET KreditPoSplatnosti=" & Numeric.ToSQLFormat(value) & " where ID=" & IDPartner
                    m.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Partner-specific tolerance in days after the due date, or 0 when unset. Both
        ''' PocetFakturPoSplatnosti and Credit.Load then use the global CreditToleranceDays.
        ''' </summary>
        Public Shared Property KreditToleranceDny(IDPartner As Integer) As Integer
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "SELECT KreditTolerancePo FROM SYSTEM_Kontakty with (nolock) where ID=" & IDPartner
                    Return m.ScalarInt32(0)
                End Using
            End Get

            Set(value As Integer)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "UPDATE SYSTEM_Kontakty SET KreditTolerancePo=" & value & " where ID=" & IDPartner
                    m.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Total credit limit, with the same positive-or-default rule as KreditPoSplatnosti but
        ''' defaulting to DefaultCustomerCredit.
        ''' </summary>
        Public Shared Property KreditPredSplatnosti(IDPartner As Integer) As Double
            Get
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "SELECT KreditPredSplatnosti FROM SYSTEM_Kontakty with (nolock) where ID=" & IDPartner
                    If m.Read Then
                        If m.ReadInt32("KreditPredSplatnosti") > 0 Then
                            Return Numeric.ToDouble(m.ReadDouble("KreditPredSplatnosti"))
                        Else
                            Return Config.Configuration(Of Config.Global.Partners.Partner).O.DefaultCustomerCredit
                        End If
                    Else
                        Return Config.Configuration(Of Config.Global.Partners.Partner).O.DefaultCustomerCredit
                    End If
                End Using
            End Get

            Set(value As Double)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "UPDATE SYSTEM_Kontakty SET KreditPredSplatnosti=" & Numeric.ToSQLFormat(value) & " where ID=" & IDPartner
                    m.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Counts the partner's unpaid documents whose due date plus the tolerance days has been
        ''' reached. IDs below 1 give 0 and errors give -1.
        ''' </summary>
        Public Shared ReadOnly Property PocetFakturPoSplatnosti(IDPartner As Integer) As Integer
            Get
                Try
                    If IDPartner < 1 Then Return 0
                    Dim RozhodkyDatum As Integer = 0
                    ' The global tolerance from the output configuration, replaced by the
                    ' partner's own value when that is positive. For example, global 5 and partner
                    ' 10 gives 10, while partner 0 keeps 5.
                    RozhodkyDatum = Config.Configuration(Of Config.Global.Documents.Output).O.CreditToleranceDays
                    Dim NewCreditToleranceOverdueDays As Integer = KreditToleranceDny(IDPartner)
                    If NewCreditToleranceOverdueDays > 0 Then
                        RozhodkyDatum = NewCreditToleranceOverdueDays
                    End If
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        Dim sql As New Text.StringBuilder
                        sql.AppendLine("DECLARE @IDs TABLE (ID INT)")
                        sql.AppendLine("INSERT INTO @IDs (ID)")
                        sql.AppendLine("SELECT  DISTINCT [ID]")
                        sql.AppendLine("FROM    [DOKLADY] WITH (nolock)")
                        ' Documents of type 2, except kind 8, for this partner, from the current
                        ' accounting year and the four before it.
                        sql.AppendLine("WHERE   [ID_TypDokladu] = 2")
                        sql.AppendLine("        AND [ID_DruhDokladu] <> 8")
                        sql.AppendLine("        AND [ID_Kontakt] = " & IDPartner)
                        sql.AppendLine("        AND [UCT_Rok] >= Year(Getdate()) - 4")
                        ' A document counts once its due date plus the tolerance has passed: due
                        ' on 1 March with 10 days, it counts from 11 March.
                        sql.AppendLine("        AND Dateadd(Day, " & RozhodkyDatum & ", [Datum_Splatnost]) <= Getdate()")
                        ' Documents dated before DebtsStartDate are ignored; when that date
                        ' converts to NULL, isnull supplies the fixed fallback.
                        sql.AppendLine("        AND Datum >= isnull(" & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Config.Configuration(Of Config.Global.Documents.Output).O.DebtsStartDate) & ",'01.01.2000 00:00:00')")
                        'True count of invoices
                        sql.AppendLine("SELECT  Count(IDs.[ID]) AS Neuhrazen")
                        'End True count of invoices
                        sql.AppendLine("FROM    @IDs IDs")
                        ' Payments are summed per document and subtracted from the document
                        ' amount; a document with no payments keeps its full amount.
                        sql.AppendLine("        LEFT JOIN [DOKLADY]")
                        sql.AppendLine("              ON Doklady.[ID] = IDs.[ID]")
                        sql.AppendLine("        LEFT JOIN   (SELECT     [ID_Doklad],")
                        sql.AppendLine("                                Sum([Castka]) AS Castka")
                        sql.AppendLine("                    FROM        [DOKLADY_Uhrady] WITH (nolock)")
                        sql.AppendLine("                    GROUP BY    [ID_Doklad]) DOKLADY_Uhrady")
                        sql.AppendLine("        ON IDs.[ID] = DOKLADY_Uhrady.[ID_Doklad]")
                        ' Only a remainder above 0.009 counts as unpaid, so rounding leftovers are
                        ' ignored. A 100.00 invoice with 99.995 paid leaves 0.005 and is not
                        ' counted; one with 99.00 paid leaves 1.00 and is counted.
                        sql.AppendLine("WHERE   Isnull(DOKLADY.[Castka], 0.00) - Isnull(DOKLADY_Uhrady.[Castka], 0.0) > 0.009")
                        m.CommandText = sql.ToString()
                        ' When no row is read, the getter reaches its end and returns Integer's
                        ' default, 0.
                        If m.Read Then
                            Return m.ReadInt32("Neuhrazen")
                        End If
                    End Using
                Catch ex As Exception : Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod) : Return -1 : End Try
            End Get
        End Property

        ''' <summary>
        ''' Credit snapshot that leaves out one invoice and one issue note, given by ID, so those
        ''' documents are not counted. Debts are split at the due date without tolerance, and the
        ''' limits come from KreditPredSplatnosti and KreditPoSplatnosti. IDs below 1 return an
        ''' empty valid Credit; an error returns Credit(False).
        ''' </summary>
        Public Shared ReadOnly Property StavKredituBezDokladu(IDPartner As Integer, NezapocitavatIDFaktura As Integer, NezapocitavatIDVydejka As Integer) As Credit
            Get
                Dim CM As New Credit(True)
                Try
                    If IDPartner < 1 Then Return CM
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        ' Remaining amount of type 2 documents not yet due (due date after now),
                        ' excluding NezapocitavatIDFaktura. Documents settled to within 0.009 in
                        ' either direction are skipped.
                        m.CommandText = " SELECT sum(cDoklady) - sum (cUhrady) as Zbyva FROM ( SELECT isnull(DOKLADY.Castka,0.0) as cDoklady, isnull(DOKLADY_Uhrady.Castka,0.0) as cUhrady FROM (SELECT ID FROM DOKLADY with (nolock) where ID_TypDokladu=2 AND ID_Kontakt=" & IDPartner & " AND UCT_Rok>= Year(GetDate()) - 4 AND Datum_Splatnost>GetDate() AND ID <> " & NezapocitavatIDFaktura & ") C_DOKLADY LEFT JOIN (SELECT ID, Castka FROM DOKLADY with (nolock)) DOKLADY                                                      ON C_DOKLADY.ID=DOKLADY.ID LEFT OUTER JOIN (SELECT ID_Doklad, SUM(Castka) as Castka,SUM(Castka_Cizi) as Castka_Cizi FROM (SELECT * FROM DOKLADY_Uhrady with (nolock)) DOKLADY_Uhrady GROUP BY ID_Doklad ) DOKLADY_Uhrady  ON C_DOKLADY.ID=DOKLADY_Uhrady.ID_Doklad where abs(isnull(DOKLADY.Castka,0.00) - isnull(DOKLADY_Uhrady.Castka,0.0)) > 0.009 ) DTBL"
                        CM.DebtsBefore = m.ScalarDouble()
                        ' The same sum for documents whose due date has already passed.
                        m.CommandText = " SELECT sum(cDoklady) - sum (cUhrady) as Zbyva FROM ( SELECT isnull(DOKLADY.Castka,0.0) as cDoklady, isnull(DOKLADY_Uhrady.Castka,0.0) as cUhrady FROM (SELECT ID FROM DOKLADY with (nolock) where ID_TypDokladu=2 AND ID_Kontakt=" & IDPartner & " AND UCT_Rok>= Year(GetDate()) - 4 AND Datum_Splatnost<GetDate() AND ID <> " & NezapocitavatIDFaktura & ") C_DOKLADY LEFT JOIN (SELECT ID, Castka FROM DOKLADY with (nolock)) DOKLADY                                                      ON C_DOKLADY.ID=DOKLADY.ID LEFT OUTER JOIN (SELECT ID_Doklad, SUM(Castka) as Castka,SUM(Castka_Cizi) as Castka_Cizi FROM (SELECT * FROM DOKLADY_Uhrady with (nolock)) DOKLADY_Uhrady GROUP BY ID_Doklad ) DOKLADY_Uhrady  ON C_DOKLADY.ID=DOKLADY_Uhrady.ID_Doklad where abs(isnull(DOKLADY.Castka,0.00) - isnull(DOKLADY_Uhrady.Castka,0.0)) > 0.009 ) DTBL"
                        CM.DebtsAfter = m.ScalarDouble()
                        ' The partner's issue notes with ID_Typ 2 that are not internal, except
                        ' NezapocitavatIDVydejka. Each is valued at the discounted price plus VAT
                        ' of its items whose ID_Doklad is -1.
                        m.CommandText = " SELECT Sum (isnull(Cena,0.00)) as CEna FROM (SELECT ID FROM DOKLADY_Prijemky with (nolock) WHERE ID_Dodavatel=" & IDPartner & "  AND ID_Typ=2 AND Je_Interni !=1 AND ID <>" & NezapocitavatIDVydejka & " ) Vydejky                        Left Join  (SELECT ID_Prijemka as ID_Vydejka, Sum (Cena_Celkem_PoSleve + Cena_Celkem_DPH) as Cena FROM DOKLADY_Polozky with (nolock)  WHERE ID_Doklad=-1 GROUP BY ID_Prijemka, ID_Doklad) Polozky ON Vydejky.ID=Polozky.ID_Vydejka "

                        CM.DebstWOInvoice = m.ScalarDouble()
                    End Using

                    CM.CreditTotal = KreditPredSplatnosti(IDPartner)
                    CM.CreditAfter = KreditPoSplatnosti(IDPartner)
                Catch ex As Exception : Return New Credit(False) : End Try
                Return CM
            End Get
        End Property

        ''' <summary>
        ''' Credit position of a customer: the limits, open debts split into not-yet-due, overdue
        ''' and not invoiced, and the rating. The derived properties compare debts to limits. Valid
        ''' is fixed at construction and is False only when a load failed.
        ''' </summary>
        Public Class Credit
            Private iCreditTotal As Double = 0
            Private iCreditAfter As Double = 0
            Private iDebtsBefore As Double = 0
            Private iDebtsAfter As Double = 0
            Private iDebstWOInvoice As Double = 0
            Private iCountInvoiceAfter As Integer = 0
            Private iValid As Boolean = False
            Private iRating As String = ""

            ''' <summary>
            ''' Uses the defaults: no tolerance days and amounts in the base currency.
            ''' </summary>
            Public Shared Function Load(IDPartner As Integer) As Credit
                Return Load(IDPartner, False)
            End Function

            Public Shared Function Load(IDPartner As Integer, PouzitTolerance As Boolean) As Credit
                Return Load(IDPartner, PouzitTolerance, False)
            End Function

            ''' <summary>
            ''' Loads open invoice debt before and after the due date, shifted by the tolerance days
            ''' when PouzitTolerance is set. It also loads the count of overdue unpaid documents and
            ''' the issue notes not yet invoiced. With useCustomerCurrency, each amount is converted
            ''' with the document's rate and both limits with the partner's sell rate.
            ''' </summary>
            Public Shared Function Load(IDPartner As Integer, PouzitTolerance As Boolean, useCustomerCurrency As Boolean) As Credit
                Dim CM As New Credit(True)
                Try
                    If IDPartner < 1 Then Return CM

                    ' RateDivide sets the conversion direction for both the SQL amounts and the
                    ' limits. For example, Zbyva 1000 with Kurz 25 becomes 25000 when RateDivide
                    ' is set and 40 when it is not.
                    Dim divideRate As Boolean = Config.Configuration(Of Config.Global.Currencies.Currency).O.RateDivide
                    Dim UsingExRate As String = ""
                    If useCustomerCurrency Then
                        If divideRate Then
                            UsingExRate = " * ISNULL(Kurz, 1) "
                        Else
                            UsingExRate = " / ISNULL(Kurz, 1) "
                        End If
                    End If

                    Dim RozhodkyDatum As Integer = 0
                    ' Without tolerance, RozhodkyDatum stays 0, so the before/after split falls
                    ' exactly on the due date.
                    If PouzitTolerance Then
                        RozhodkyDatum = Config.Configuration(Of Config.Global.Documents.Output).O.CreditToleranceDays
                        Dim NewCreditToleranceOverdueDays As Integer = KreditToleranceDny(IDPartner)
                        If NewCreditToleranceOverdueDays > 0 Then
                            RozhodkyDatum = NewCreditToleranceOverdueDays
                        End If
                    End If

                    Using m As New ElvaLia.SQLClient.SQLCommand
                        ' Not-yet-due debt: documents whose due date plus RozhodkyDatum is still
                        ' in the future. isnull makes a missing Kurz_Ucto2 act as a rate of 1.
                        m.CommandText = " " & vbCrLf &
                            vbTab & "SELECT" & vbTab & "Sum(Zbyva " & UsingExRate & ") AS Zbyva " & vbCrLf &
                            vbTab & "FROM" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "isnull(DOKLADY.Castka, 0.0) - isnull(DOKLADY_Uhrady.Castka, 0.0) as Zbyva, " & vbCrLf &
                            New String(vbTab(0), 7) & "isnull(DOKLADY.Kurz_Ucto2, 1) as Kurz " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & "(" & vbTab & "SELECT" & vbTab & "ID, Castka, Kurz_Ucto2 " & vbCrLf &
                            New String(vbTab(0), 8) & "FROM" & vbTab & "DOKLADY with (nolock) " & vbCrLf &
                            New String(vbTab(0), 8) & "WHERE" & vbTab & "ID_TypDokladu=2 " & vbCrLf &
                            New String(vbTab(0), 9) & "AND ID_Kontakt=" & IDPartner & " " & vbCrLf &
                            New String(vbTab(0), 9) & "AND UCT_Rok>= Year(GetDate()) - 4 " & vbCrLf &
                            New String(vbTab(0), 9) & "AND DATEADD(Day," & RozhodkyDatum & ",Datum_Splatnost)>GetDate() " & vbCrLf &
                            New String(vbTab(0), 9) & "AND Datum >= isnull(" & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Config.Configuration(Of Config.Global.Documents.Output).O.DebtsStartDate) & ",'01.01.2000 00:00:00') " & vbCrLf &
                            New String(vbTab(0), 7) & ") DOKLADY " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "LEFT JOIN" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "ID_Doklad, " & vbCrLf &
                            New String(vbTab(0), 11) & "SUM(Castka) as Castka " & vbCrLf &
                            New String(vbTab(0), 8) & "FROM" & vbTab & vbTab & "DOKLADY_Uhrady with (nolock) " & vbCrLf &
                            New String(vbTab(0), 8) & "GROUP BY" & vbTab & "ID_Doklad " & vbCrLf &
                            New String(vbTab(0), 7) & ") DOKLADY_Uhrady ON DOKLADY.ID=DOKLADY_Uhrady.ID_Doklad " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "abs(isnull(DOKLADY.Castka, 0.00) - isnull(DOKLADY_Uhrady.Castka,0.0)) > 0.009 " & vbCrLf &
                            vbTab & vbTab & vbTab & ") DTBL "
                        If m.Read Then CM.DebtsBefore = m.ReadDouble("Zbyva")

                        ' Overdue debt and its count. Pocet counts only documents with a positive
                        ' remainder, while Zbyva also adds negative remainders beyond 0.009. An
                        ' overpaid document at -50 therefore lowers the sum but is not counted.
                        m.CommandText = " " & vbCrLf &
                            vbTab & "SELECT" & vbTab & "Sum(Zbyva " & UsingExRate & ") AS Zbyva, " & vbCrLf &
                            vbTab & vbTab & vbTab & "sum(Neuhrazen) as Pocet " & vbCrLf &
                            vbTab & "FROM" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "isnull(DOKLADY.Castka, 0.0) - isnull(DOKLADY_Uhrady.Castka, 0.0)" & New String(vbTab(0), 9) & "AS Zbyva, " & vbCrLf &
                            New String(vbTab(0), 7) & "case when isnull(DOKLADY.Castka, 0.0) - isnull(DOKLADY_Uhrady.Castka, 0.0) > 0 then 1 else 0 end" & vbTab & "AS Neuhrazen, " & vbCrLf &
                            New String(vbTab(0), 7) & "isnull(DOKLADY.Kurz_Ucto2, 1)" & New String(vbTab(0), 18) & "AS Kurz " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & "(" & vbTab & "SELECT" & vbTab & "ID, Castka, Kurz_Ucto2 " & vbCrLf &
                            New String(vbTab(0), 8) & "FROM" & vbTab & "DOKLADY with (nolock) " & vbCrLf &
                            New String(vbTab(0), 8) & "WHERE" & vbTab & "ID_TypDokladu=2 " & vbCrLf &
                            New String(vbTab(0), 9) & "AND ID_Kontakt=" & IDPartner & " " & vbCrLf &
                            New String(vbTab(0), 9) & "AND UCT_Rok>= Year(GetDate()) - 4 " & vbCrLf &
                            New String(vbTab(0), 9) & "AND DATEADD(Day," & RozhodkyDatum & ",Datum_Splatnost)<=GetDate() " & vbCrLf &
                            New String(vbTab(0), 9) & "AND Datum >=isnull(" & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Config.Configuration(Of Config.Global.Documents.Output).O.DebtsStartDate) & ",'01.01.2000 00:00:00') " & vbCrLf &
                            New String(vbTab(0), 7) & ") DOKLADY " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "LEFT JOIN" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "ID_Doklad, " & vbCrLf &
                            New String(vbTab(0), 11) & "SUM(Castka) as Castka " & vbCrLf &
                            New String(vbTab(0), 8) & "FROM" & vbTab & vbTab & "DOKLADY_Uhrady with (nolock) " & vbCrLf &
                            New String(vbTab(0), 8) & "GROUP BY" & vbTab & "ID_Doklad " & vbCrLf &
                            New String(vbTab(0), 7) & ") DOKLADY_Uhrady ON DOKLADY.ID=DOKLADY_Uhrady.ID_Doklad " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "abs(isnull(DOKLADY.Castka,0.00) - isnull(DOKLADY_Uhrady.Castka,0.0)) > 0.009 " & vbCrLf &
                            vbTab & vbTab & vbTab & ") DTBL"
                        If m.Read Then
                            CM.DebtsAfter = m.ReadDouble("Zbyva")
                            ' Pocet arrives as a summed numeric value, so it is read as a double
                            ' and converted with CInt.
                            CM.CountInvoiceAfter = CInt(m.ReadDouble("Pocet"))
                        End If

                        ' Issue notes whose ID_Doklad is -1, excluding Zapujcka notes, internal
                        ' notes and those dated before DebtsStartDate. Each is priced at the
                        ' discounted value plus VAT of its items with ID_Doklad -1, and the note's
                        ' own Kurz drives the currency conversion.
                        m.CommandText = " " & vbCrLf &
                            vbTab & "SELECT" & vbTab & vbTab & "Sum(isnull(Cena,0.00) " & UsingExRate & ") as Cena " & vbCrLf &
                            vbTab & "FROM" & vbTab & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "ID, " & vbCrLf &
                            New String(vbTab(0), 8) & "Kurz" & vbCrLf &
                            New String(vbTab(0), 5) & "FROM" & vbTab & vbTab & "DOKLADY_Prijemky with (nolock) " & vbCrLf &
                            New String(vbTab(0), 5) & "WHERE" & vbTab & vbTab & "ID_Dodavatel=" & IDPartner & " " & vbCrLf &
                            New String(vbTab(0), 7) & "AND ID_Doklad=-1 " & vbCrLf &
                            New String(vbTab(0), 7) & "AND Isnull(Zapujcka,0)=0 " & vbCrLf &
                            New String(vbTab(0), 7) & "AND ID_Typ=2 " & vbCrLf &
                            New String(vbTab(0), 7) & "AND Je_Interni !=1 " & vbCrLf &
                            New String(vbTab(0), 7) & "AND Datum >= isnull(" & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Config.Configuration(Of Config.Global.Documents.Output).O.DebtsStartDate) & ",'01.01.2000 00:00:00') " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & ") Vydejky " & vbCrLf &
                            vbTab & "LEFT JOIN" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "ID_Prijemka as ID_Vydejka, " & vbCrLf &
                            New String(vbTab(0), 8) & "Sum (Cena_Celkem_PoSleve + Cena_Celkem_DPH) as Cena " & vbCrLf &
                            New String(vbTab(0), 5) & "FROM" & vbTab & vbTab & "DOKLADY_Polozky with (nolock) " & vbCrLf &
                            New String(vbTab(0), 5) & "WHERE" & vbTab & vbTab & "ID_Doklad=-1 " & vbCrLf &
                            New String(vbTab(0), 5) & "GROUP BY ID_Prijemka " & vbCrLf &
                            vbTab & vbTab & vbTab & vbTab & ") Polozky ON Vydejky.ID=Polozky.ID_Vydejka  "
                        CM.DebstWOInvoice = m.ScalarDouble()
                    End Using

                    ' tak tady budeme tahat rate vuci KORUNE
                    Dim ExRate As Culture.ExRates.ExchangeRate = Culture.ExRates.ExchangeRate.GetExRate(ExRatePurposes.SellInvoice, Partner.IDCurrency(IDPartner), IDPartner)

                    ' The limits are converted only when amounts are requested in the customer's
                    ' currency.
                    Dim CustomerCreditTotal As Double = KreditPredSplatnosti(IDPartner)
                    Dim CustomerCreditAfter As Double = KreditPoSplatnosti(IDPartner)

                    If useCustomerCurrency = False Then
                        CM.CreditTotal = CustomerCreditTotal
                        CM.CreditAfter = CustomerCreditAfter
                    Else
                        ' Same direction rule as UsingExRate, using exRateSell of the SellInvoice
                        ' rate for the partner's currency. For example, a limit of 100000 at rate
                        ' 25 becomes 2500000 with RateDivide and 4000 without it.
                        If divideRate Then
                            CM.CreditTotal = CustomerCreditTotal * ExRate.exRateSell
                            CM.CreditAfter = CustomerCreditAfter * ExRate.exRateSell
                        Else
                            CM.CreditTotal = CustomerCreditTotal / ExRate.exRateSell
                            CM.CreditAfter = CustomerCreditAfter / ExRate.exRateSell
                        End If

                    End If

                    ' Customer.Rating returns "" on error, so a failing rating lookup does not
                    ' fail the whole load.
                    CM.Rating = Customer.Rating(IDPartner)
                Catch ex As Exception : Return New Credit(False) : End Try
                Return CM
            End Function

            ''' <summary>
            ''' Valid is set only here; Load passes True before filling amounts, and its error
            ''' handler passes False.
            ''' </summary>
            Sub New(Valid As Boolean)
                iValid = Valid
            End Sub

            Property CreditAfter As Double
                Get
                    Return iCreditAfter
                End Get
                Set(ByVal value As Double)
                    iCreditAfter = value
                End Set
            End Property

            Property CreditTotal As Double
                Get
                    Return iCreditTotal
                End Get
                Set(ByVal value As Double)
                    iCreditTotal = value
                End Set
            End Property

            Property DebtsBefore As Double
                Get
                    Return iDebtsBefore
                End Get
                Set(ByVal value As Double)
                    iDebtsBefore = value
                End Set
            End Property

            Property DebtsAfter As Double
                Get
                    Return iDebtsAfter
                End Get
                Set(ByVal value As Double)
                    iDebtsAfter = value
                End Set
            End Property

            Property DebstWOInvoice As Double
                Get
                    Return iDebstWOInvoice
                End Get
                Set(ByVal value As Double)
                    iDebstWOInvoice = value
                End Set
            End Property

            Property CountInvoiceAfter As Integer
                Get
                    Return iCountInvoiceAfter
                End Get
                Set(ByVal value As Integer)
                    iCountInvoiceAfter = value
                End Set
            End Property

            ''' <summary>
            ''' Share of the total limit used by all three debts, rounded by CInt. A limit of 50000
            ''' with 10000 + 5000 + 2500 of debt gives 35; a limit of 0 or less reports 100.
            ''' </summary>
            Public ReadOnly Property PercentageDebts As Integer
                Get
                    If CreditTotal > 0 Then
                        Return CInt(100 / CreditTotal * (iDebtsBefore + iDebtsAfter + iDebstWOInvoice))
                    Else
                        Return 100
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Share of the overdue limit used by overdue debt: 5000 of 20000 gives 25. Returns 0
            ''' when the overdue limit is not positive.
            ''' </summary>
            Public ReadOnly Property PercentageDebtsAfter As Integer
                Get
                    If iCreditAfter > 0 Then
                        Return CInt(100 / iCreditAfter * iDebtsAfter)
                    End If
                    Return 0
                End Get
            End Property

            Property Rating As String
                Get
                    Return iRating
                End Get
                Set(value As String)
                    iRating = value
                End Set
            End Property

            ReadOnly Property Valid As Boolean
                Get
                    Return iValid
                End Get
            End Property

            ''' <summary>
            ''' True when all debts together exceed the total limit, when overdue debt exceeds the
            ''' overdue limit, or when not-yet-due plus uninvoiced debt exceeds the total limit.
            ''' Example: limits 100000 and 20000, with 60000 before, 25000 after and 10000
            ''' uninvoiced. The total of 95000 stays below the limit, but 25000 exceeds 20000, so
            ''' the result is True.
            ''' </summary>
            ReadOnly Property Exceeded As Boolean
                Get
                    If (DebstWOInvoice + DebtsAfter + DebtsBefore) > CreditTotal Or (DebtsAfter > CreditAfter) Or (DebstWOInvoice + DebtsBefore) > CreditTotal Then
                        Return True
                    End If
                    Return False
                End Get
            End Property

        End Class

#End Region 'Credit

        ''' <summary>
        ''' Per-partner switches for the web-service API, shown in a property grid through
        ''' DisplayName and Category. Load and Update persist only the invoice, delivery-note and
        ''' order flags in SYSTEM_Kontakty; the other properties keep their declared defaults.
        ''' </summary>
        Public Class APIAccess
            Inherits Config.ConfigurationBase

            ''' <summary>
            ''' Set only by the constructor; Update uses it as the row key.
            ''' </summary>
            Public ReadOnly Property IDPartner As Integer = -1

            Sub New(IDPartner As Integer)
                _IDPartner = IDPartner
            End Sub

            <DisplayName("API access enabled")>
            <Category("Obecné")>
            Public Property APIEnabled As Boolean = True

            <DisplayName("Check catalog item (common)")>
            <Category("Katalog")>
            Public Property AllowCheckProduct As Boolean = True

            <DisplayName("Check catalog item (by id)")>
            <Category("Katalog")>
            Public Property AllowCheckProductByID As Boolean = True

            <DisplayName("Omezení dostupnosti")>
            <Category("Katalog")>
            Public Property QtyLimitationType As APIAccessQtyLimitation = APIAccessQtyLimitation.unlimited

            <DisplayName("Omezení dostupnosti (množství)")>
            <Category("Katalog")>
            Public Property QtyLimitation As Double = 10

            <DisplayName("Poskytnout čárobé kódy")>
            <Category("Katalog")>
            Public Property AllowEANCodes As Boolean = True

            <DisplayName("Poskytnout OE čísla")>
            <Category("Katalog")>
            Public Property AllowOECodes As Boolean = True

            <DisplayName("Poskytnout příplatky")>
            <Category("Katalog")>
            Public Property AllowDeposits As Boolean = True

            <DisplayName("Poskytnout zpětné bonusy")>
            <Category("Katalog")>
            Public Property AllowCashBack As Boolean = True

            <DisplayName("Poskytnout intrastat kódy")>
            <Category("Katalog")>
            Public Property AllowIntrastatCode As Boolean = True

            <DisplayName("Poskytnout váhu")>
            <Category("Katalog")>
            Public Property AllowWeight As Boolean = True

            <DisplayName("Poskytnout množství které lze vyrobit")>
            <Category("Katalog")>
            Public Property AllowQtyAvailableProduction As Boolean = True

            <DisplayName("Umožnit stažení dokladů")>
            <Category("Doklady")>
            Public Property AllowDownloadInvoices As Boolean = True

            <DisplayName("Umožnit stažení dodacích listů")>
            <Category("Doklady")>
            Public Property AllowDownloadDeliveryNotes As Boolean = True

            <DisplayName("Umožnit validaci objednávky")>
            <Category("Objednávky")>
            Public Property AllowValidateOrder As Boolean = True

            <DisplayName("Umožnit odeslání objednávky")>
            <Category("Objednávky")>
            Public Property AllowSendORder As Boolean = True

            ''' <summary>
            ''' Throws NxLoadException with RecordNotFound when the partner row does not exist.
            ''' WsImportOrders feeds both AllowValidateOrder and AllowSendORder.
            ''' </summary>
            Public Shared Function Load(IDPartner As Integer) As APIAccess
                Dim a As New APIAccess(IDPartner)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    m.CommandText = "SELECT WsExportInvoices, WsExportDeliveryNotes, WsImportOrders  FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & IDPartner
                    If m.Read Then
                        With a
                            .AllowDownloadInvoices = m.ReadBoolean("WsExportInvoices")
                            .AllowDownloadDeliveryNotes = m.ReadBoolean("WsExportDeliveryNotes")
                            .AllowValidateOrder = m.ReadBoolean("WsImportOrders")
                            .AllowSendORder = m.ReadBoolean("WsImportOrders")
                        End With
                    Else
                        Throw New NxLoadException(LoadException.RecordNotFound)
                    End If
                End Using
                Return a
            End Function

            Public Sub Update()
                Update(Me)
            End Sub

            ''' <summary>
            ''' Writes 1 or 0 into the three columns. WsImportOrders takes its value from
            ''' AllowSendORder, so AllowValidateOrder has no column of its own.
            ''' </summary>
            Public Shared Sub Update(a As APIAccess)
                Using m As New ElvaLia.SQLClient.SQLCommand
                    Dim q As New Database.Query
                    With q
                        .Append("UPDATE" & vbTab & vbTab & "SYSTEM_Kontakty ")
                        .Append("SET" & vbTab & vbTab & "WsExportInvoices=" & If(a.AllowDownloadInvoices, 1, 0)).Comma()
                        .Append(vbTab & vbTab & vbTab & "WsExportDeliveryNotes=" & If(a.AllowDownloadDeliveryNotes, 1, 0)).Comma()
                        .Append(vbTab & vbTab & vbTab & "WsImportOrders=" & If(a.AllowSendORder, 1, 0))
                        .Append("WHERE" & vbTab & vbTab & "ID = " & a.IDPartner)
                    End With
                    m.CommandText = q.Text
                    m.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.SQLCommandLogType.nouzeSobota77daysAgoAfter730)
                End Using
            End Sub

        End Class

        ''' <summary>
        ''' Adds no members; it forwards its constructor arguments to CatalogItemConditionsCategory.
        ''' </summary>
        Public Class AssignedCategory
            Inherits CatalogItemConditionsCategory

            Sub New(ID As Integer, Name As String, Description As String, Behavior As ConditionsCategoryBehavior)
                MyBase.New(ID, Name, Description, Behavior)
            End Sub

        End Class

        ''' <summary>
        ''' Warehouse access for a partner, keyed by warehouse ID. IDMainWhs names the partner's
        ''' main warehouse, which Load marks as IsMain.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public Class AssignedWarehouses
            Inherits SortedList(Of Integer, AssignedWarehousesItem)

            ''' <summary>
            ''' True when at least one item came from a stored SYSTEM_Kontakty_AllowWarehouse row
            ''' rather than being filled in by default.
            ''' </summary>
            Public ReadOnly Property Configured As Boolean
                Get
                    For Each w As AssignedWarehousesItem In Values
                        If w.Configured Then Return True
                    Next
                    Return False
                End Get
            End Property

            Public Property IDMainWhs As Integer = -1

            Public ReadOnly Property IDPartner As Integer = -1

            Sub New(IDPartner As Integer, IDMainWhs As Integer)
                _IDPartner = IDPartner
                Me.IDMainWhs = IDMainWhs
            End Sub

            ''' <summary>
            ''' The main warehouse is the partner's own Eshop_IDSklad, or, when that is -1, the main
            ''' warehouse of the partner's system branch.
            ''' </summary>
            Public Shared Function Load(IDCustomer As Integer) As AssignedWarehouses
                Dim IDMainWhs As Integer = Customer.IDMainWarehouse(IDCustomer)
                If IDMainWhs = -1 Then IDMainWhs = Company.Warehouse.IDHlavniSkladStrediska(Partner.SystemBranchID(IDCustomer))
                Return Load(IDCustomer, IDMainWhs)
            End Function

            ''' <summary>
            ''' Combines the stored rows, marked Configured, with every warehouse from
            ''' ListOfWarehouse(True) that has no row; those are added enabled, visible and not
            ''' configured. The main warehouse is added too if it is still absent. IDs of 0 or less
            ''' skip the database read, and two stored rows for one warehouse make SortedList.Add
            ''' throw.
            ''' </summary>
            Public Shared Function Load(IDCustomer As Integer, IDMainWhs As Integer) As AssignedWarehouses
                Dim l As New AssignedWarehouses(IDCustomer, IDMainWhs)
                If IDCustomer > 0 Then
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        Dim q As New Database.Query
                        With q
                            .Append("SELECT" & vbTab & vbTab & "*  ")
                            .Append("FROM" & vbTab & vbTab & "SYSTEM_Kontakty_AllowWarehouse with (nolock) ")
                            .Append("WHERE" & vbTab & vbTab & "IDPartner=" & IDCustomer)
                        End With
                        m.CommandText = q.Text
                        While m.Read
                            Dim IDWhs As Integer = m.ReadInt32("IDWarehouse", -1)
                            l.Add(IDWhs, New AssignedWarehousesItem(IDWhs, IDWhs = IDMainWhs, m.ReadBoolean("Enabled"), m.ReadBoolean("Visible"), True))
                        End While
                    End Using
                End If
                For Each i As Integer In Company.Warehouse.ListOfWarehouse(True)
                    If Not l.ContainsKey(i) Then l.Add(i, New AssignedWarehousesItem(i, i = l.IDMainWhs, True, True, False))
                Next
                ' Ensures the main warehouse is in the result even when the warehouse list does
                ' not contain it.
                If Not l.ContainsKey(IDMainWhs) Then l.Add(IDMainWhs, New AssignedWarehousesItem(IDMainWhs, True, True, True, False))
                Return l
            End Function

            Public Sub Update()
                Update(Me)
            End Sub

            ''' <summary>
            ''' Replaces all of the partner's stored rows in one batch. Only configured items that
            ''' are not the main warehouse are written back, so unconfigured defaults are not
            ''' stored. Exceptions are rethrown.
            ''' </summary>
            Public Shared Sub Update(w As AssignedWarehouses)
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        Dim q As New Database.Query
                        With q
                            .Append("DELETE SYSTEM_Kontakty_AllowWarehouse WHERE IDPartner=" & w.IDPartner)
                            For Each i As AssignedWarehousesItem In w.Values
                                If Not i.IsMain And i.Configured Then
                                    .Append("INSERT SYSTEM_Kontakty_AllowWarehouse (IDPartner, IDWarehouse, Enabled, Visible) SELECT " & w.IDPartner & ", " & i.ID & "," & If(i.Enabled, 1, 0) & ", " & If(i.Visible, 1, 0))
                                End If
                            Next
                        End With
                        m.CommandText = q.Text
                        m.ExecuteNonQuery()
                    End Using
                Catch ex As Exception : Throw ex : End Try
            End Sub

        End Class

        ''' <summary>
        ''' ID and IsMain are fixed at construction; Configured marks an item backed by a stored
        ''' row.
        ''' </summary>
        <Serializable>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public Class AssignedWarehousesItem

            Public ReadOnly Property ID As Integer = -1
            Public Property Configured As Boolean = False
            Public Property Enabled As Boolean = True
            Public Property Visible As Boolean = True
            Public ReadOnly Property IsMain As Boolean = False

            Sub New(ID As Integer, IsMain As Boolean, Enabled As Boolean, Visible As Boolean, Configured As Boolean)
                _ID = ID
                _IsMain = IsMain
                Me.Enabled = Enabled
                Me.Visible = Visible
                Me.Configured = Configured
            End Sub

        End Class

        ''' <summary>
        ''' The integer values shown are what gets stored, with gaps between them. _unknown is -1,
        ''' and Inherit (0) is the default status of ExtendedServiceTecRMI.
        ''' </summary>
        Public Enum ExtendedServiceStatus
            [_unknown] = -1
            <System.ComponentModel.Description("Podle globálního")> Inherit = 0
            <System.ComponentModel.Description("Povoleno")> Enabled = 1
            <System.ComponentModel.Description("Zakázáno")> Disabled = 2
            <System.ComponentModel.Description("Podmíněně")> Conditional = 5
        End Enum

        ''' <summary>
        ''' Base for per-partner extended-service settings. PropertyID is the SET_ID of the
        ''' PARTNER_SETTINGS row, and JSON serialization leaves it out. Subclasses pass themselves
        ''' as T, so Deserialize returns the concrete type.
        ''' </summary>
        Public MustInherit Class ExtendedServiceBase(Of T)

            Public MustOverride Sub Load(IDPartner As Integer)

            Public MustOverride Sub Save(IDPartner As Integer)

            <Newtonsoft.Json.JsonIgnore>
            Public ReadOnly Property PropertyID As Integer = -1

            Public Sub New(PropertyID As Integer)
                _PropertyID = PropertyID
            End Sub

            Protected Function Serialize() As String
                Return Newtonsoft.Json.JsonConvert.SerializeObject(Me)
            End Function

            Protected Function Deserialize(content As String) As T
                Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(content)
            End Function

        End Class

        ''' <summary>
        ''' Groups one customer's extended services. Load and Update forward to each service's Load
        ''' and Save with the customer ID.
        ''' </summary>
        Public Class ExtendedServices
            Sub New(IDCustomer As Integer)
                _IDCustomer = IDCustomer
            End Sub
            ReadOnly Property IDCustomer As Integer = -1
            ''' <summary>
            ''' Created with default values; Load then fills it from PARTNER_SETTINGS.
            ''' </summary>
            Public Property TecRMI As New ExtendedServiceTecRMI

            Public Shared Function Load(IDCustomer As Integer) As ExtendedServices
                Dim a As New ExtendedServices(IDCustomer)
                With a
                    .TecRMI.Load(IDCustomer)
                End With
                Return a
            End Function

            Public Sub Update()
                Update(Me)
            End Sub

            Public Shared Sub Update(e As ExtendedServices)
                With e
                    .TecRMI.Save(e.IDCustomer)

                End With
            End Sub

        End Class

        ''' <summary>
        ''' Uses the fixed PropertyID passed to the base. Load and Save store only Status, in VAL_I
        ''' of PARTNER_SETTINGS. The boolean switches keep their defaults, except LabourTimes, which
        ''' Load sets when a row exists.
        ''' </summary>
        Public Class ExtendedServiceTecRMI
            Inherits ExtendedServiceBase(Of ExtendedServiceTecRMI)

            Sub New()
                MyBase.New(10099002)
            End Sub

            Public Property Status As ExtendedServiceStatus = ExtendedServiceStatus.Inherit

            Public Property LabourTimes As Boolean = False

            Public Property Maintenance As Boolean = False
            Public Property Adjustment As Boolean = False
            Public Property Wiring As Boolean = False
            Public Property WiringComfort As Boolean = False
            Public Property Diagnostics As Boolean = False
            Public Property Fuses As Boolean = False
            Public Property Graphics As Boolean = False
            Public Property Manuals As Boolean = False
            Public Property Tyres As Boolean = False

            Public Overrides Sub Load(IDPartner As Integer)
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = "SELECT VAL_I, VAL_N from PARTNER_SETTINGS with (nolock) where PARTNER_ID=" & IDPartner & " and SET_ID = " & PropertyID & " "
                        If m.Read Then
                            ' ReadEnum falls back to Inherit when VAL_I cannot be read as a
                            ' status.
                            Status = m.ReadEnum(Of ExtendedServiceStatus)("VAL_I", ExtendedServiceStatus.Inherit)
                            LabourTimes = True
                        End If
                    End Using
                Catch ex As Exception : Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod()) : End Try
            End Sub

            ''' <summary>
            ''' Inserts the row when none exists for this setting and partner, and otherwise updates
            ''' VAL_I. Errors are logged, not thrown.
            ''' </summary>
            Public Overrides Sub Save(IDPartner As Integer)
                Try
                    Using m As New ElvaLia.SQLClient.SQLCommand
                        m.CommandText = "IF NOT EXISTS(SELECT * FROM PARTNER_SETTINGS " &
                                         "with (nolock) WHERE  SET_ID= " & PropertyID & " AND PARTNER_ID= " & IDPartner & ") BEGIN " &
                                         "INSERT INTO PARTNER_SETTINGS (SET_ID,PARTNER_ID ,VAL_I) " &
                                         "SELECT " & PropertyID & " ," & IDPartner & ", " & CInt(Status) & " END Else UPDATE PARTNER_SETTINGS SET VAL_I = " & CInt(Status) & " " &
                                         "where PARTNER_ID = " & IDPartner & " and SET_ID = " & PropertyID & " "
                        m.ExecuteNonQuery(5)
                    End Using
                Catch ex As Exception : Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod()) : End Try
            End Sub

        End Class

        ''' <summary>
        ''' Plain data for a subcustomer; Load fills it from the subcustomer info used by customer
        ''' orders.
        ''' </summary>
        Public Class Subcustomer

            Public Property ID As Integer = -1
            Public Property Name As String = ""
            Public Property Address As New Entities.Address
            Public Property Contacts As New ContactInformation

            Public Property TransportID As Integer = -1
            Public Property TransportName As String = ""
            Public Property TransportPriceCharged As Boolean = False
            Public Property TransportPriceValue As Double = 0

            ''' <summary>
            ''' Appends the charged price and currency symbol only when TransportPriceCharged is
            ''' set. For example, "Courier" charged at 120 becomes "Courier (120 " followed by the
            ''' symbol of CurrencyID and ")"; uncharged, it stays "Courier".
            ''' </summary>
            Public ReadOnly Property TransportNameWithValue As String
                Get
                    Return TransportName & If(TransportPriceCharged = True, " (" & TransportPriceValue & " " & Culture.Currency.Info(CurrencyID).Symbol & ")", "")
                End Get
            End Property

            Public Property CurrencyID As ElvaLia.Culture.Currencies = ElvaLia.Culture.Currencies._notset
            Public Property PaymentTypeID As Integer = -1
            Public Property PaymentTypeName As String = ""

            ''' <summary>
            ''' On an error the exception is logged and an empty Subcustomer is returned, with ID
            ''' -1.
            ''' </summary>
            Public Shared Function Load(ID As Integer) As Subcustomer
                Try
                    Dim m As New Documents.Orders.Customer.SubcustomerInfo.SubcustomerInfoSubcustomer
                    m.LoadByID(ID)
                    Return m.Info
                Catch ex As Exception : Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod) : Return New Subcustomer : End Try
            End Function

        End Class

        ''' <summary>
        ''' Stored as the integer values shown, with gaps between them; unlimited (0) is the default
        ''' of APIAccess.QtyLimitationType.
        ''' </summary>
        Public Enum APIAccessQtyLimitation
            <System.ComponentModel.Description("Bez omezení")> unlimited = 0
            <System.ComponentModel.Description("Zobrazit do zadané hodnoty")> QtyLimited = 2
            <System.ComponentModel.Description("Pouze ano/ne (0/1)")> BooleanOnly = 5
        End Enum

#End Region 'Methods

    End Class

#End Region 'Customer

End Namespace
