' Reads and writes supplier settings of partners kept in SYSTEM_Kontakty, the per-warehouse issue
' rules kept in SYSTEM_Kontakty_Dodavatele_Warehouses, and the supplier warehouses found in
' SYSTEM_Kontakty_Dodavatele_StavSkladu. A Supplier instance wraps its owning Partner and saves
' its two flags against the owner's ID. The other members are shared and keyed by a partner ID.
' Warehouse rules move as SupplierWhsConfigItem rows, grouped per supplier in SupplierWhsConfig
' and across suppliers in SupplierWhsConfigAll. Their setters replace the stored rows by deleting
' and re-inserting them in one batched command. Warehouse listings move the same way through
' SupplierWhsListItem, SupplierWhsList and SupplierWhsListAll.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture.Translation
Imports System.ComponentModel
Namespace Partners
''' <summary>
''' The ExpandableObjectConverter lets a property grid show a Supplier as an expandable node with
''' Owner and the two flags beneath it.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class Supplier
    ''' <summary>
    ''' Set once by the constructor. Update takes its ID as the row key, so it must be present
    ''' before saving.
    ''' </summary>
    Dim _Owner As Partner
    Public ReadOnly Property Owner As Partner
        Get
            Return _Owner
        End Get
    End Property
    Sub New(Owner As Partner)
        _Owner = Owner
    End Sub
    ''' <summary>
    ''' Both flags start False, and the constructor does not load them from the database. A caller
    ''' must set them before Update, or Update writes 0 over the stored values.
    ''' </summary>
    Public Property GlobalPricing As Boolean = False
    Public Property StoreBackOrder As Boolean = False
    Public Sub Update()
        Update(Me)
    End Sub
    ''' <summary>
    ''' Builds one UPDATE for the owner's row, turning each flag into 1 or 0. For example,
    ''' GlobalPricing True and StoreBackOrder False give Price_GlobalPricing=1 and Orders_StoreBO=0.
    ''' The catch throws the exception again, so unlike the warehouse setters a failure here reaches
    ''' the caller.
    ''' </summary>
    Public Shared Sub Update(p As Supplier)
        Try
            Using CMD As New SQLCommand
                With New Database.Query
                    .Append("UPDATE		SYSTEM_Kontakty ")
                    .Append("SET		Price_GlobalPricing=" & If(p.GlobalPricing, 1, 0)).Comma()
                    .Append("           Orders_StoreBO=" & If(p.StoreBackOrder, 1, 0))
                    .Append("WHERE		ID=" & p.Owner.ID)
                    CMD.CommandText = .Text
                End With
                CMD.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns JeDodavatel_Zkratka for one partner with surrounding whitespace trimmed. There is no
    ''' catch, so database errors reach the caller. This includes the WarehouseConfiguration and
    ''' WarehouseList(ID) getters, which call it before their Try blocks.
    ''' </summary>
    Public Shared ReadOnly Property SupplierShort(ID As Integer) As String
        Get
            Using CMD As New SQLCommand("SELECT JeDodavatel_Zkratka from SYSTEM_Kontakty with (nolock) where ID=" & ID)
                Return CMD.ScalarString().Trim()
            End Using
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as SupplierShort, but it reads the JeDodavatel_ZkratkaEshop column.
    ''' </summary>
    Public Shared ReadOnly Property SupplierShortEshop(ID As Integer) As String
        Get
            Using CMD As New SQLCommand("SELECT JeDodavatel_ZkratkaEshop from SYSTEM_Kontakty with (nolock) where ID=" & ID)
                Return CMD.ScalarString().Trim()
            End Using
        End Get
    End Property
    ''' <summary>
    ''' Reads the Dodavatel_PouzivatVyrobce flag through the shared Database.Values helper, with
    ''' False as the fallback. Cenik.Cena uses it to decide whether Znacka must also match in its
    ''' join.
    ''' </summary>
    Public Shared ReadOnly Property UseBrandResolution(IDPartner As Integer) As Boolean
        Get
            Return Database.Values.DBValue_Boolean(IDPartner,
                                 Database.TablesForValues.SYSTEM_Kontakty, "Dodavatel_PouzivatVyrobce", False)
        End Get
    End Property
    ''' <summary>
    ''' Reads Dodavatel_PouzivatPrefix the same way. Cenik.Cena uses it to decide whether Prefix
    ''' must also match in its join.
    ''' </summary>
    Public Shared ReadOnly Property UsePrefixResolution(IDPartner As Integer) As Boolean
        Get
            Return Database.Values.DBValue_Boolean(IDPartner,
                                 Database.TablesForValues.SYSTEM_Kontakty, "Dodavatel_PouzivatPrefix", False)
        End Get
    End Property

    ''' <summary>
    ''' The getter reads ID_MenaCenik with 0 as the ScalarInt32 fallback. The setter writes the
    ''' given value unchanged, so storing 0 or a negative number makes later reads fall back to the
    ''' system currency.
    ''' </summary>
    Public Shared Property IDCurrencyPriceList(IDPartner As Integer) As Integer
        Get
            Dim IDMena As Integer
            Using CMD As New SQLCommand
                CMD.CommandText = "SELECT ID_MenaCenik FROM SYSTEM_Kontakty with (nolock) where ID=" & IDPartner
                IDMena = CMD.ScalarInt32(0)
                ' Any value below 1 means no currency is set. For example, a stored 0 returns the
                ' system currency ID, while a stored 3 returns 3.
                If IDMena < 1 Then IDMena = Config.Global.Currencies.Currency.O.SystemCurrrency
            End Using
            Return IDMena
        End Get
        Set(value As Integer)
            Using CMD As New SQLCommand
                CMD.CommandText = "UPDATE SYSTEM_Kontakty SET ID_MenaCenik=" & value & " where ID=" & IDPartner
                CMD.ExecuteNonQuery()
            End Using
        End Set
    End Property
    ''' <summary>
    ''' The header comes from SupplierShort and Partner.Name. Each stored row then becomes one item.
    ''' Because SupplierWhsConfig.Add sets Configured, a supplier with no rows comes back empty with
    ''' Configured False. Errors inside the Try are logged, and the items read so far are returned.
    ''' </summary>
    Public Shared Property WarehouseConfiguration(ID As Integer) As SupplierWhsConfig
        Get
            Dim Ret As New SupplierWhsConfig(ID, SupplierShort(ID), Partner.Name(ID))
            Try
                Using CMD As New SQLCommand
                    CMD.CommandText = "SELECT * FROM SYSTEM_Kontakty_Dodavatele_Warehouses WHERE IDSupplier=" & ID
                    While CMD.Read
                        ' The IDSupplierBranch column fills the item's IDSupplierWarehouse, and
                        ' the constructor turns a branch of 0 into -1. Missing values default to
                        ' -1 for IDs and to ToBranch for Assignement.
                        Dim WhsConfigItem = New SupplierWhsConfigItem(CMD.ReadInt32("IDSupplier", -1), CMD.ReadInt32("IDSupplierBranch", -1),
                                                                       CMD.ReadEnum("Assignement", SupplierWarehouseConfigurationAssignement.ToBranch),
                                                                       CMD.ReadInt32("IDAssignement", -1))
                        WhsConfigItem.Status = CMD.ReadEnum("Status", SupplierWarehouseStatus.Allowed)
                        Ret.Add(WhsConfigItem)
                    End While
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return Ret
        End Get
        Set(value As SupplierWhsConfig)
            ' Deletes every stored row for this supplier and then appends one INSERT per item, so
            ' the whole replacement runs as a single command text. When value.Configured is False,
            ' only the DELETE runs, which clears the supplier. Errors are logged, not thrown, so a
            ' caller cannot tell that a save failed.
            Try
                Using CMD As New SQLCommand
                    With New Database.Query
                        .Append("DELETE SYSTEM_Kontakty_Dodavatele_Warehouses WHERE IDSupplier=" & ID)
                        If value.Configured Then
                            For Each config As SupplierWhsConfigItem In value
                                .Append("INSERT INTO    SYSTEM_Kontakty_Dodavatele_Warehouses ")
                                .Append("               (")
                                .Append("               IDSupplier").Comma()
                                .Append("               IDSupplierBranch").Comma()
                                .Append("               Assignement").Comma()
                                .Append("               IDAssignement").Comma()
                                .Append("               Status")
                                .Append("               )")
                                .Append("VALUES         (")
                                ' The IDSupplier column takes the property's ID argument rather
                                ' than each item's IDSupplier. Assignement, IDAssignement and
                                ' Status come from the item itself.
                                .Append("               " & ID).Comma()
                                .Append("               " & config.IDSupplierWarehouse).Comma()
                                .Append("               " & config.Assignement).Comma()
                                .Append("               " & config.IDAssignement).Comma()
                                .Append("               " & config.Status)
                                .Append("               )")
                            Next
                        End If
                        CMD.CommandText = .Text
                    End With
                    CMD.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The getter collects the rows of every supplier for one assignment target and groups them by
    ''' supplier. The first row of each supplier creates its SupplierWhsConfig, with shortcut and
    ''' name from the LEFT JOIN. Items take Assignement and IDAssignement from the arguments,
    ''' because the WHERE clause guarantees they match.
    ''' </summary>
    Public Shared Property WarehouseConfigurationByAssignement(IDAssignement As Integer, Assignement As SupplierWarehouseConfigurationAssignement) As SupplierWhsConfigAll
        Get
            Dim Ret As New SupplierWhsConfigAll
            Try
                Using CMD As New SQLCommand
                    With New Database.Query
                        .Append("SELECT         Warehouses.IDSupplier").Comma()
                        .Append("               Warehouses.IDSupplierBranch").Comma()
                        .Append("               Warehouses.Status").Comma()
                        .Append("               Suppliers.Zkratka   as SupplierShort").Comma()
                        .Append("               Suppliers.Nazev     as SupplierName")
                        .Append("FROM           SYSTEM_Kontakty_Dodavatele_Warehouses Warehouses with (nolock)")
                        .Append("               LEFT JOIN ")
                        .Append("               v_KONTAKTY_Dodavatele Suppliers with (nolock) ON Suppliers.ID=Warehouses.IDSupplier ")
                        .Append("WHERE          IDAssignement=" & IDAssignement)
                        .Append("               And")
                        .Append("               Assignement=" & Assignement)
                        CMD.CommandText = .Text
                    End With

                    While CMD.Read
                        Dim IDSupplier As Integer = CMD.ReadInt32("IDSupplier", -1)
                        Dim SupplierName = CMD.ReadString("SupplierName")
                        Dim SupplierShort = CMD.ReadString("SupplierShort")
                        ' Grouping example: rows (supplier 7, branch 2), (7, 5) and (9, -1) give
                        ' key 7 holding two items and key 9 holding one.
                        If Not Ret.ContainsKey(IDSupplier) Then
                            Ret.Add(IDSupplier, New SupplierWhsConfig(IDSupplier, SupplierShort, SupplierName))
                        End If
                        Dim WhsConfigItem = New SupplierWhsConfigItem(CMD.ReadInt32("IDSupplier", -1), CMD.ReadInt32("IDSupplierBranch", -1), Assignement, IDAssignement)
                        WhsConfigItem.Status = CMD.ReadEnum("Status", SupplierWarehouseStatus.Allowed)
                        Ret.Item(IDSupplier).Add(WhsConfigItem)
                    End While
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return Ret
        End Get
        Set(value As SupplierWhsConfigAll)
            ' Deletes the rows of every supplier for this assignment target, not just the
            ' suppliers in value. A supplier absent from value therefore loses its stored rules.
            ' Inserts take IDSupplier from each item, and Assignement and IDAssignement from the
            ' arguments. Errors are logged, not thrown.
            Try
                Using CMD As New SQLCommand
                    With New Database.Query
                        .Append("DELETE SYSTEM_Kontakty_Dodavatele_Warehouses")
                        .Append("WHERE          IDAssignement=" & IDAssignement)
                        .Append("               And")
                        .Append("               Assignement=" & Assignement)
                        For Each config As SupplierWhsConfig In value.Values
                            ' A supplier whose Configured is False gets no INSERTs, so the DELETE
                            ' above leaves it with no rows for this target.
                            If config.Configured Then
                                For Each item In config
                                    .Append("INSERT INTO    SYSTEM_Kontakty_Dodavatele_Warehouses ")
                                    .Append("               (")
                                    .Append("               IDSupplier").Comma()
                                    .Append("               IDSupplierBranch").Comma()
                                    .Append("               Assignement").Comma()
                                    .Append("               IDAssignement").Comma()
                                    .Append("               Status")
                                    .Append("               )")
                                    .Append("VALUES         (")
                                    .Append("               " & item.IDSupplier).Comma()
                                    .Append("               " & item.IDSupplierWarehouse).Comma()
                                    .Append("               " & Assignement).Comma()
                                    .Append("               " & IDAssignement).Comma()
                                    .Append("               " & item.Status)
                                    .Append("               )")
                                Next
                            End If
                        Next
                        CMD.CommandText = .Text
                    End With
                    CMD.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Cena finds the Cena value in SYSTEM_Kontakty_Cenik for a product (IDSkupina matched against
    ''' ID_Produkt) and a supplier, linking through SYSTEM_Kontakty_Cross on Cizi_Kod.
    ''' </summary>
    Public Class Cenik
        Shared ReadOnly Property Cena(IDSkupina As Integer, IDDodavatel As Integer) As Double
            Get
                Using CMD As New SQLCommand
                    Try
                        ' Each flag costs its own query and adds an extra join condition. For
                        ' example, brand on and prefix off means rows must match on both Cizi_Kod
                        ' and Znacka, but not on Prefix.
                        Dim UsePrefix = UsePrefixResolution(IDDodavatel)
                        Dim UseBrand = UseBrandResolution(IDDodavatel)

                        ' Both tables are filtered to the same supplier ID. When several cross
                        ' rows match, ordering by Is_True descending puts the rows with the higher
                        ' Is_True first.
                        CMD.CommandText = "Select          SYSTEM_Kontakty_Cenik.Cena, 						SYSTEM_Kontakty_Cenik.ID_Mena, 						SYSTEM_Kontakty_Cenik.Mena " _
                        & "FROM				SYSTEM_Kontakty_Cross With (nolock) " _
                        & "						INNER JOIN " _
                        & "						SYSTEM_Kontakty_Cenik With (nolock)  " _
                        & "						On	SYSTEM_Kontakty_Cross.Cizi_Kod = SYSTEM_Kontakty_Cenik.Cizi_Kod " _
                        & "							" & If(UseBrand, " And SYSTEM_Kontakty_Cenik.Znacka = SYSTEM_Kontakty_Cross.Znacka ", "") _
                        & " 							" & If(UsePrefix, " And SYSTEM_Kontakty_Cenik.Prefix = SYSTEM_Kontakty_Cross.Prefix ", "") _
                        & " WHERE          SYSTEM_Kontakty_Cross.ID_Produkt=" & IDSkupina _
                        & " And                 SYSTEM_Kontakty_Cross.ID_Kontakt=" & IDDodavatel _
                        & " And                 SYSTEM_Kontakty_Cenik.ID_Kontakt=" & IDDodavatel _
                        & " ORDER BY		SYSTEM_Kontakty_Cross.Is_True Desc       "
                        ' Cena is the first selected column, so it is the value that ScalarDouble
                        ' reads from the ordered result.
                        Return CMD.ScalarDouble
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodInfo.GetCurrentMethod)
                        ' Any failure, including one in the flag lookups, is logged and returns 0,
                        ' so a caller cannot tell a failure from a stored 0.
                        Return 0
                    End Try
                End Using
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Určuje, na koho je dokument vystaven.
    ''' </summary>
    Public Enum SupplierWarehouseConfigurationAssignement
        ''' <summary>
        ''' Dokument je vystaven na pobočku.
        ''' </summary>
        ToBranch
        ''' <summary>
        ''' Dokument je vystaven na zákazníka.
        ''' </summary>
        ToCustomer
    End Enum
    ''' <summary>
    ''' Stav výdeje ze skladu dodavatele.
    ''' </summary>
    Public Enum SupplierWarehouseStatus
        ''' <summary>
        ''' Allowed is 0 and Denied is 1, while Merged is fixed at 9. These values go into the
        ''' Status column and are read back with ReadEnum, so renumbering would change what stored
        ''' rows mean. The Description attributes supply the display text.
        ''' </summary>
        <ComponentModel.Description("Povolit")>
        Allowed
        <ComponentModel.Description("Zakázat")>
        Denied
        <ComponentModel.Description("Sloučit")>
        Merged = 9
    End Enum
    ''' <summary>
    ''' Udržuje seznam skladů dodavatele a stav výdeje
    ''' </summary>
    Public Class SupplierWhsConfig
        Inherits List(Of SupplierWhsConfigItem)

        ''' <summary>
        ''' Stores the header values. The list starts empty with Configured False.
        ''' </summary>
        Sub New(ID As Integer, Shortcut As String, Name As String)
            _ID = ID
            _Shortcut = Shortcut
            _Name = Name
        End Sub
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Shortcut As String
        Public ReadOnly Property Name As String
        ''' <summary>
        ''' Tells the setters whether to insert this supplier's items. Add sets it and Clear resets
        ''' it. It is public, so a caller can also set it directly.
        ''' </summary>
        Public Property Configured As Boolean = False
        ''' <summary>
        ''' Overloads hides List.Add rather than overriding it. Items added through a List(Of
        ''' SupplierWhsConfigItem) reference, AddRange or Insert therefore leave Configured
        ''' unchanged.
        ''' </summary>
        Overloads Sub Add(WhsConfig As SupplierWhsConfigItem)
            MyBase.Add(WhsConfig)
            Me.Configured = True
        End Sub
        Overloads Sub Clear()
            MyBase.Clear()
            Me.Configured = False
        End Sub
        ''' <summary>
        ''' A linear scan by warehouse ID. Items store "no branch" as -1, so pass -1 rather than 0
        ''' for that case.
        ''' </summary>
        Function Exists(IDSupplierWarehouse As Integer) As Boolean
            For Each item As SupplierWhsConfigItem In Me
                If item.IDSupplierWarehouse = IDSupplierWarehouse Then Return True
            Next
            Return False
        End Function
    End Class
    ''' <summary>
    ''' Udržuje seznam povolení výdeje dle skladu pro všechny dodavatele
    ''' </summary>
    Public Class SupplierWhsConfigAll
        Inherits SortedList(Of Integer, SupplierWhsConfig)
        ''' <summary>
        ''' Missing entries default to Allowed, and the first matching item wins. For example, if
        ''' supplier 7 has branch 2 set to Denied, GetStatus(7, 2) gives Denied, GetStatus(7, 5)
        ''' gives Allowed and GetStatus(8, 2) gives Allowed.
        ''' </summary>
        Public Function GetStatus(IDSupplier As Integer, IDSupplierWarehouse As Integer) As SupplierWarehouseStatus
            If Me.ContainsKey(IDSupplier) Then
                For Each item As SupplierWhsConfigItem In Me.Item(IDSupplier)
                    If item.IDSupplierWarehouse = IDSupplierWarehouse Then Return item.Status
                Next
                Return SupplierWarehouseStatus.Allowed
            Else
                Return SupplierWarehouseStatus.Allowed
            End If
        End Function
    End Class

    Public Class SupplierWhsConfigItem
        Sub New(IDSupplier As Integer, IDSupplierWarehouse As Integer, Assignement As SupplierWarehouseConfigurationAssignement, IDAssignement As Integer)
            _IDSupplier = IDSupplier
            _IDSupplierWarehouse = IDSupplierWarehouse
            ' Turning 0 into -1 matches the CASE expression in the WarehouseList queries. A config
            ' item and a listed warehouse then carry the same ID whether the source had NULL or 0.
            If IDSupplierWarehouse = 0 Then _IDSupplierWarehouse = -1
            _Assignement = Assignement
            _IDAssignement = IDAssignement
        End Sub
        Public ReadOnly Property IDSupplier As Integer
        Public ReadOnly Property IDSupplierWarehouse As Integer
        Public ReadOnly Property Assignement As SupplierWarehouseConfigurationAssignement = SupplierWarehouseConfigurationAssignement.ToBranch
        Public ReadOnly Property IDAssignement As Integer
        ''' <summary>
        ''' Defaults to Allowed. The readers overwrite it with the stored Status.
        ''' </summary>
        Public Property Status As SupplierWarehouseStatus = SupplierWarehouseStatus.Allowed
    End Class

    ''' <summary>
    ''' Udržuje seznam všech skladů dodavatele. Obsahuje pouze sklady, které obsahují nějaké zboží
    ''' </summary>
    Public Class SupplierWhsList
        Inherits SortedList(Of Integer, SupplierWhsListItem)
        ''' <summary>
        ''' Stores the header. Entries are keyed by IDSupplierWarehouse.
        ''' </summary>
        Sub New(ID As Integer, Shortcut As String, Name As String)
            _ID = ID
            _Shortcut = Shortcut
            _Name = Name
        End Sub
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Shortcut As String
        Public ReadOnly Property Name As String
        ''' <summary>
        ''' Keeps only the first item for each warehouse key and silently drops later ones. The SQL
        ''' also groups by Pobocka, so one warehouse ID with two names yields two rows, and only the
        ''' first row's count is kept.
        ''' </summary>
        Overloads Sub Add(Whs As SupplierWhsListItem)
            If Not Me.ContainsKey(Whs.IDSupplierWarehouse) Then
                MyBase.Add(Whs.IDSupplierWarehouse, Whs)
            End If
        End Sub
        ''' <summary>
        ''' Sums the counts of the held warehouses. For example, counts 3 and 4 give 7, and an empty
        ''' list gives 0.
        ''' </summary>
        ReadOnly Property ItemsCount As Integer
            Get
                Dim Ret As Integer = 0
                For Each whs In Me.Values
                    Ret += whs.ItemsCount
                Next
                Return Ret
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Maps each supplier ID to that supplier's warehouse list.
    ''' </summary>
    Public Class SupplierWhsListAll
        Inherits SortedList(Of Integer, SupplierWhsList)
    End Class
    Public Class SupplierWhsListItem

        ''' <summary>
        ''' Holds one grouped row: a supplier, a normalized warehouse ID, its name and its row
        ''' count.
        ''' </summary>
        Sub New(IDSupplier As Integer, IDSupplierWarehouse As Integer, WarehouseName As String, ItemsCount As Integer)
            _IDSupplier = IDSupplier
            _IDSupplierWarehouse = IDSupplierWarehouse
            _WarehouseName = WarehouseName
            _ItemsCount = ItemsCount
        End Sub
        Public ReadOnly Property IDSupplier As Integer
        Public ReadOnly Property IDSupplierWarehouse As Integer
        Public ReadOnly Property WarehouseName As String
        Public ReadOnly Property ItemsCount As Integer
    End Class
    ''' <summary>
    ''' Udržuje seznam všech skladů dodavatele. Obsahuje pouze sklady, které obsahují nějaké zboží
    ''' </summary>
    Public Shared ReadOnly Property WarehouseList(ID As Integer) As SupplierWhsList
        Get
            ' The inner query counts rows of the whole stock table per partner, normalized
            ' warehouse ID and Pobocka, and the outer WHERE keeps one supplier. The header comes
            ' from SupplierShort and Partner.Name outside the Try, so their errors reach the
            ' caller. Errors inside the Try are logged, and the entries read so far are returned.
            Dim Ret As New SupplierWhsList(ID, SupplierShort(ID), Partner.Name(ID))
            Try
                Using CMD As New SQLCommand
                    With New Database.Query
                        .Append("SELECT   WarehouseList.IDSupplier, ")
                        .Append("         WarehouseList.IDSupplierWarehouse,  ")
                        .Append("         WarehouseList.WarehouseName,  ")
                        .Append("         WarehouseList.ItemsCount ,  ")
                        .Append("         Suppliers.Zkratka   as SupplierShort,  ")
                        .Append("         Suppliers.Nazev     as SupplierName ")
                        .Append("FROM	( ")
                        ' The CASE maps NULL and 0 to -1 and leaves other IDs as they are. For
                        ' example, 12 stays 12, and NULL and 0 both become -1 and fall into one
                        ' group.
                        .Append("		SELECT   COUNT(ID) as ItemsCount, Warehouses.ID_Partner as IDSupplier, CASE WHEN isnull(Warehouses.IDpobocka,-1) = 0 THEN -1 ELSE isnull(Warehouses.IDpobocka,-1) END as IDSupplierWarehouse, Pobocka as WarehouseName ")
                        .Append("		FROM	SYSTEM_Kontakty_Dodavatele_StavSkladu Warehouses with (nolock)    ")
                        .Append("		GROUP BY Warehouses.ID_Partner , CASE WHEN isnull(Warehouses.IDpobocka,-1) = 0 THEN -1 ELSE isnull(Warehouses.IDpobocka,-1) END , Pobocka  ")
                        .Append("		) WarehouseList ")
                        .Append("		LEFT JOIN ")
                        .Append("		v_KONTAKTY_Dodavatele Suppliers with (nolock) ON Suppliers.ID=WarehouseList.IDSupplier   ")
                        .Append("WHERE  WarehouseList.IDSupplier=" & ID)

                        CMD.CommandText = .Text
                    End With

                    While CMD.Read
                        Dim IDSupplier As Integer = CMD.ReadInt32("IDSupplier", -1)
                        Dim IDSupplierWarehouse As Integer = CMD.ReadInt32("IDSupplierWarehouse", -1)
                        Dim WarehouseName As String = CMD.ReadString("WarehouseName")
                        Dim ItemsCount As Integer = CMD.ReadInt32("ItemsCount")
                        ' A blank or whitespace-only name is replaced by the translated
                        ' Texts.None, so every listed warehouse shows some label.
                        If WarehouseName.Trim.Length = 0 Then WarehouseName = Texts.None.Translate
                        Ret.Add(New SupplierWhsListItem(IDSupplier, IDSupplierWarehouse, WarehouseName, ItemsCount))
                    End While
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return Ret
        End Get
    End Property
    ''' <summary>
    ''' Udržuje seznam všech skladů dodavatele. Obsahuje pouze sklady, které obsahují nějaké zboží
    ''' </summary>
    Public Shared ReadOnly Property WarehouseList() As SupplierWhsListAll
        Get
            ' Same query as the overload above without the supplier filter, grouped into one
            ' SupplierWhsList per supplier. Each header takes SupplierShort and SupplierName from
            ' that supplier's first row. Because these columns come from a LEFT JOIN, partners
            ' missing from v_KONTAKTY_Dodavatele still appear.
            Dim Ret As New SupplierWhsListAll
            Try
                Using CMD As New SQLCommand
                    With New Database.Query
                        .Append("SELECT   WarehouseList.IDSupplier, ")
                        .Append("         WarehouseList.IDSupplierWarehouse,  ")
                        .Append("         WarehouseList.WarehouseName,  ")
                        .Append("         WarehouseList.ItemsCount ,  ")
                        .Append("         Suppliers.Zkratka   as SupplierShort,  ")
                        .Append("         Suppliers.Nazev     as SupplierName ")
                        .Append("FROM	( ")
                        .Append("		SELECT   COUNT(ID) as ItemsCount, Warehouses.ID_Partner as IDSupplier, CASE WHEN isnull(Warehouses.IDpobocka,-1) = 0 THEN -1 ELSE isnull(Warehouses.IDpobocka,-1) END as IDSupplierWarehouse, Pobocka as WarehouseName ")
                        .Append("		FROM	SYSTEM_Kontakty_Dodavatele_StavSkladu Warehouses with (nolock)    ")
                        .Append("		GROUP BY Warehouses.ID_Partner , CASE WHEN isnull(Warehouses.IDpobocka,-1) = 0 THEN -1 ELSE isnull(Warehouses.IDpobocka,-1) END , Pobocka  ")
                        .Append("		) WarehouseList ")
                        .Append("		LEFT JOIN ")
                        .Append("		v_KONTAKTY_Dodavatele Suppliers with (nolock) ON Suppliers.ID=WarehouseList.IDSupplier   ")
                        CMD.CommandText = .Text
                    End With

                    While CMD.Read
                        Dim IDSupplier As Integer = CMD.ReadInt32("IDSupplier", -1)
                        If Not Ret.ContainsKey(IDSupplier) Then
                            Ret.Add(IDSupplier, New SupplierWhsList(IDSupplier, CMD.ReadString("SupplierShort"), CMD.ReadString("SupplierName")))
                        End If
                        Dim IDSupplierWarehouse As Integer = CMD.ReadInt32("IDSupplierWarehouse", -1)
                        Dim WarehouseName As String = CMD.ReadString("WarehouseName")
                        Dim ItemsCount As Integer = CMD.ReadInt32("ItemsCount")
                        ' Blank names get the same translated Texts.None label as in the
                        ' single-supplier overload.
                        If WarehouseName.Trim.Length = 0 Then WarehouseName = Texts.None.Translate
                        Ret.Item(IDSupplier).Add(New SupplierWhsListItem(IDSupplier, IDSupplierWarehouse, WarehouseName, ItemsCount))
                    End While
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return Ret
        End Get
    End Property

End Class
End Namespace
