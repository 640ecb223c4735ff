' Reads and writes warehouse rows in PROVOZOVNY_CIS_Sklady and their links to a Stredisko in
' PROVOZOVNY_Strediska_Sklady. Warehouses form a two-level tree: rows with ID_Level 1 are head
' warehouses, and level-2 rows point to their head through ID_Parent. Most members are shared,
' take a warehouse ID and run their own SQLCommand, so they share no state except the database.
' Each per-warehouse setting comes as a pair: a _RawValue property stores an integer in which -2
' means "inherit", and a typed property resolves -2 to the global products configuration. Most
' lookups catch exceptions, log them through Logger.LogEx and return a fallback such as "", False,
' -1 or 0, but the _RawValue properties and ListOfSklady let exceptions propagate.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Errors
Namespace Company

    ''' <summary>
    ''' An instance holds only an ID, a few editable fields and a Subwarehouses dictionary. The
    ''' constructors set the ID only, and nothing in this class loads the other fields from the
    ''' database.
    ''' </summary>
    Public Class Warehouse


        ''' <summary>
        ''' A light row object that ListOfSklady returns for selection lists. The defaults of -1 and
        ''' "" match the placeholder entry that ListOfSklady puts first.
        ''' </summary>
        Public Class SkladItemSimple
            Public Property ID As Integer = -1
            Public Property ID_Level As Integer = -1
            Public Property Name As String = ""
            Public Property Number As String = ""
            Public ReadOnly Property FullName As String
                Get
                    ' The number part is added only when Number is non-empty. For example, Number
                    ' " 12 " and Name "Main " give "(12) - Main", and an empty Number gives just
                    ' "Main".
                    Return If(Number.Length > 0, $"({Number.Trim}) - ", "") & Name.Trim
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Adds a link row only when MaPristupStredisko finds none, so calling this again for the
        ''' same pair adds no duplicate. Errors are logged and swallowed, so the caller cannot tell
        ''' whether the link was written.
        ''' </summary>
        Public Shared Sub PovolitPristupStrediska(ByVal IDSklad As Integer, ByVal IDStredisko As Integer)
            Try
                If MaPristupStredisko(IDStredisko, IDSklad) = False Then
                    ' The row ID comes from Database.Table.AddRow, which is called while the SQL
                    ' text is built and therefore before the UPDATE runs. The UPDATE then fills in
                    ' both foreign keys on that row.
                    Using cmd As SQLCommand = New SQLCommand("UPDATE PROVOZOVNY_Strediska_Sklady SET ID_Stredisko=" & IDStredisko & ", ID_Sklad=" & IDSklad & " WHERE ID=" & Database.Table.AddRow("PROVOZOVNY_Strediska_Sklady"))
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Creates a warehouse in two steps: Database.Table.AddRow supplies the new ID, and an
        ''' UPDATE fills in its columns. Returns the new ID, or -1 if either step throws.
        ''' </summary>
        Public Shared Function Create(ByVal No As String, ByVal Name As String, ByVal IDBranch As Integer) As Integer
            Try
                ' CInt converts the value returned by AddRow, so a value that cannot be converted
                ' throws into the catch below and the function returns -1.
                Dim createdId As Integer = CInt(Database.Table.AddRow("PROVOZOVNY_CIS_Sklady"))

                Using cmd As New SQLCommand
                    ' A new warehouse is always a head warehouse (ID_Level 1, ID_Parent -1). It is
                    ' tied to the current session's Session.Info.IDProvozovna and to IDBranch as
                    ' ID_Stredisko. Description and NameEshop start empty, and the remaining
                    ' settings columns get the fixed values written here.
                    cmd.CommandText = "UPDATE         PROVOZOVNY_CIS_Sklady SET            Name='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Name, 100) &
                        "',                Number='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(No, 50) &
                        "',                Popis='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 500) &
                        "',                NameEshop='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 30) &
                        "',                ID_Level= 1 ,                ID_Parent= -1 ,                ID_Provozovna= " & Session.Info.IDProvozovna &
                        ",                ID_Stredisko=" & IDBranch &
                        ",                EshopView=" & 1 &
                        ",                EshopFictiveStateShow=" & 0 &
                        ",                EshopFictiveState=" & 0 &
                        ", 				FULLEDI_AutoPrint=" & 0 &
                        ", 				FULLEDI_AutoPrintStation='" & 0 &
                        "', 				FULLEDI_AutoPrintSpecIDReport=" & -1 &
                        ",                WhsExpeditionTerminal=" & 0 &
                        ",                WhsExpeditionPrinter=" & 0 &
                        ",                AutoPrepare=" & 0 &
                        ",                WhsLocationSystem=" & -1 &
                        ",                WhsLocationLevel=" & 0 &
                        " WHERE          ID=" & createdId
                    cmd.ExecuteNonQuery()
                End Using
                ' The ID is returned only after the UPDATE succeeds. If the UPDATE throws, the
                ' catch runs and the function returns -1 even though createdId had already been
                ' obtained.
                Return createdId
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Returns the IDs of warehouses whose Archivace is 0 or NULL. When HeadOnly is True, only
        ''' level-1 warehouses are included. Errors are logged, and the list read up to that point
        ''' is returned.
        ''' </summary>
        Public Shared Function ListOfWarehouse(ByVal HeadOnly As Boolean) As List(Of Integer)
            Dim lst As New List(Of Integer)
            Try
                Using cmd As New SQLCommand

                    Dim sqlRe As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    ' The ORDER BY groups each head with its children. The sort key is the row's
                    ' own ID for a head and its ID_Parent for a child, then ID_Level puts the head
                    ' first, and Number orders the children. For example, head 5 with children 9
                    ' (Number "A") and 7 (Number "B"), plus head 8, gives the order 5, 9, 7, 8.
                    cmd.CommandText = "
	SELECT		PROVOZOVNY_CIS_Sklady.ID, 
				PROVOZOVNY_CIS_Sklady.Archivace, 
				PROVOZOVNY_CIS_Sklady.Locked, 
				PROVOZOVNY_CIS_Sklady.ID_Level, 
				PROVOZOVNY_CIS_Sklady.ID_Provozovna, 
				PROVOZOVNY_CIS_Sklady.Number, 
				PROVOZOVNY_CIS_Sklady.Name  
	FROM		PROVOZOVNY_CIS_Sklady		with (nolock)  
	WHERE		isnull(Archivace,0)=0 " & If(HeadOnly, " AND PROVOZOVNY_CIS_Sklady.ID_Level=1 ", "") & " 
	ORDER BY	CASE WHEN ID_Level=1 THEN ID ELSE ID_Parent END, ID_Level, Number "

                    sqlRe = cmd.ExecuteReader
                    While sqlRe.Read
                        ' The Contains check keeps each ID once, and the first occurrence keeps
                        ' its place in the sorted order.
                        If (lst.Contains(sqlRe.Item("ID").ToString.ToInt32)) = False Then lst.Add(sqlRe.Item("ID").ToString.ToInt32)


                    End While
                    sqlRe.Close()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return lst
        End Function
        ''' <summary>
        ''' Runs the same filtered and ordered query as ListOfWarehouse but maps each ID to display
        ''' text. With Indented, WithNumber and a level-2 row with Number "02" and Name "Store", the
        ''' text is "   (02) Store". Note the ") " separator here, unlike the ") - " used by Name.
        ''' </summary>
        Public Shared Function ListOfWarehouseWithNames(ByVal HeadOnly As Boolean, WithNumber As Boolean, Indented As Boolean) As Dictionary(Of Integer, String)
            Dim lst As New Dictionary(Of Integer, String)
            Try
                Using cmd As New SQLCommand

                    Dim sqlRe As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    cmd.CommandText = "
	SELECT		PROVOZOVNY_CIS_Sklady.ID, 
				PROVOZOVNY_CIS_Sklady.Archivace, 
				PROVOZOVNY_CIS_Sklady.Locked, 
				PROVOZOVNY_CIS_Sklady.ID_Level, 
				PROVOZOVNY_CIS_Sklady.ID_Provozovna, 
				PROVOZOVNY_CIS_Sklady.Number, 
				PROVOZOVNY_CIS_Sklady.Name  
	FROM		PROVOZOVNY_CIS_Sklady		with (nolock) 
	WHERE		isnull(Archivace,0)=0 " & If(HeadOnly, " AND PROVOZOVNY_CIS_Sklady.ID_Level=1 ", "") & " 
	ORDER BY	CASE WHEN ID_Level=1 THEN ID ELSE ID_Parent END, ID_Level, Number "

                    sqlRe = cmd.ExecuteReader
                    While sqlRe.Read
                        ' Only ID_Level 2 gets the three-space indent when Indented is True.
                        ' Level-1 rows, and any other level, get none.
                        If (lst.ContainsKey(sqlRe.Item("ID").ToString.ToInt32)) = False Then lst.Add(sqlRe.Item("ID").ToString.ToInt32, If(Indented, If(sqlRe.Item("ID_Level").ToString.ToInt32 = 2, "   ", ""), "") & If(WithNumber, "(" & sqlRe.Item("Number").ToString.Trim & ") ", "") & sqlRe.Item("Name").ToString.Trim)


                    End While
                    sqlRe.Close()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return lst
        End Function

        ''' <summary>
        ''' isnull maps a NULL column to -2, the value that ReleaseSelectingLocationsType treats as
        ''' "use the global setting". The setter writes the value as given, so writing -2 makes this
        ''' warehouse inherit the global setting again.
        ''' </summary>
        Public Shared Property ReleaseSelectingLocationsType_RawValue(WarehouseID As Integer) As Integer
            Get
                Using cmd As New SQLCommand("SELECT isnull(WhsReleaseLocationOrder,-2) FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & WarehouseID)
                    Return cmd.ScalarInt32(-2)
                End Using
            End Get

            Set(value As Integer)
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE PROVOZOVNY_CIS_Sklady SET WhsReleaseLocationOrder = " & value & " WHERE ID = " & WarehouseID
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' When the raw value is -2, the result comes from the global Products.General
        ''' configuration. Any other stored integer is returned as the enum value without a range
        ''' check.
        ''' </summary>
        Public Shared ReadOnly Property ReleaseSelectingLocationsType(WarehouseID As Integer) As ERP.Warehouse.Locations.SelectingLocationsType
            Get
                Dim rawValue = ReleaseSelectingLocationsType_RawValue(WarehouseID)
                Return If(rawValue = -2, Config.Configuration(Of Config.Global.Products.General).O.ReleaseSelectingLocationsType, rawValue)
            End Get
        End Property

        ''' <summary>
        ''' Stores the per-warehouse location text type used for sorting, with the same -2
        ''' convention and setter behaviour as ReleaseSelectingLocationsType_RawValue.
        ''' </summary>
        Public Shared Property LocationTextTypeForSort_RawValue(WarehouseID As Integer) As Integer
            Get
                Using cmd As New SQLCommand("SELECT isnull(WhsLocationTextTypeForOrdering,-2) FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & WarehouseID)
                    Return cmd.ScalarInt32(-2)
                End Using
            End Get

            Set(value As Integer)
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE PROVOZOVNY_CIS_Sklady SET WhsLocationTextTypeForOrdering = " & value & " WHERE ID = " & WarehouseID
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Resolves -2 to the global LocationTextTypeForSort. Any other raw integer is returned as
        ''' the enum value.
        ''' </summary>
        Public Shared ReadOnly Property LocationTextTypeForSort(WarehouseID As Integer) As ERP.Warehouse.Locations.LocationTextTypeForSort
            Get
                Dim rawValue = LocationTextTypeForSort_RawValue(WarehouseID)
                Return If(rawValue = -2, Config.Configuration(Of Config.Global.Products.General).O.LocationTextTypeForSort, rawValue)
            End Get
        End Property

        ''' <summary>
        ''' Stores the per-warehouse receiving-positions flag as an integer: -2 means inherit, and
        ''' other values are read by AlwaysUseReceivingPositions.
        ''' </summary>
        Public Shared Property AlwaysUseReceivingPositions_RawValue(WarehouseID As Integer) As Integer
            Get
                Using cmd As New SQLCommand("SELECT isnull(WhsAlwaysUseReceivingPositions,-2) FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & WarehouseID)
                    Return cmd.ScalarInt32(-2)
                End Using
            End Get

            Set(value As Integer)
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE PROVOZOVNY_CIS_Sklady SET WhsAlwaysUseReceivingPositions = " & value & " WHERE ID = " & WarehouseID
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' The stored flag is three-valued: -2 inherits the global value, 1 means True, and any
        ''' other integer (0, -1, 5) means False.
        ''' </summary>
        Public Shared ReadOnly Property AlwaysUseReceivingPositions(WarehouseID As Integer) As Boolean
            Get
                Dim rawValue = AlwaysUseReceivingPositions_RawValue(WarehouseID)
                Return If(rawValue = -2, Config.Configuration(Of Config.Global.Products.General).O.AlwaysUseReceivingPositions, rawValue = 1)
            End Get
        End Property

        ''' <summary>
        ''' Stores the picking-positions flag, using the same -2 inherit convention as the
        ''' receiving-positions flag.
        ''' </summary>
        Public Shared Property AlwaysUsePickingPositions_RawValue(WarehouseID As Integer) As Integer
            Get
                Using cmd As New SQLCommand("SELECT isnull(WhsAlwaysUsePickingPositions,-2) FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & WarehouseID)
                    Return cmd.ScalarInt32(-2)
                End Using
            End Get

            Set(value As Integer)
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE PROVOZOVNY_CIS_Sklady SET WhsAlwaysUsePickingPositions = " & value & " WHERE ID = " & WarehouseID
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Resolves the picking-positions flag: -2 uses the global value, 1 means True, and
        ''' anything else means False.
        ''' </summary>
        Public Shared ReadOnly Property AlwaysUsePickingPositions(WarehouseID As Integer) As Boolean
            Get
                Dim rawValue = AlwaysUsePickingPositions_RawValue(WarehouseID)
                Return If(rawValue = -2, Config.Configuration(Of Config.Global.Products.General).O.AlwaysUsePickingPositions, rawValue = 1)
            End Get
        End Property

        ''' <summary>
        ''' Stores the pallet-positions flag, using the same -2 inherit convention as the other
        ''' flags.
        ''' </summary>
        Public Shared Property UsePalletPositionsOnlyIfNecessary_RawValue(WarehouseID As Integer) As Integer
            Get
                Using cmd As New SQLCommand("SELECT isnull(WhsUsePalletPositionsOnlyIfNecessary,-2) FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & WarehouseID)
                    Return cmd.ScalarInt32(-2)
                End Using
            End Get

            Set(value As Integer)
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE PROVOZOVNY_CIS_Sklady SET WhsUsePalletPositionsOnlyIfNecessary = " & value & " WHERE ID = " & WarehouseID
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Resolves the pallet-positions flag: -2 uses the global value, 1 means True, and anything
        ''' else means False.
        ''' </summary>
        Public Shared ReadOnly Property UsePalletPositionsOnlyIfNecessary(WarehouseID As Integer) As Boolean
            Get
                Dim rawValue = UsePalletPositionsOnlyIfNecessary_RawValue(WarehouseID)
                Return If(rawValue = -2, Config.Configuration(Of Config.Global.Products.General).O.UsePalletPositionsOnlyIfNecessary, rawValue = 1)
            End Get
        End Property


        ''' <summary>
        ''' Sets the backing field of the read-only ID property to -1, the value used throughout
        ''' this class for "no warehouse".
        ''' </summary>
        Public Sub New()
            _ID = -1
        End Sub
        Public Sub New(ByVal ID As Integer)
            _ID = ID
        End Sub

        ''' <summary>
        ''' Formats a warehouse as "(Number) - Name", or as the trimmed Name alone when WithNumber
        ''' is False. For example, Number "01 " and Name "Central" give "(01) - Central". A missing
        ''' row returns a translated placeholder, and an exception returns "".
        ''' </summary>
        Public Shared ReadOnly Property Name(ID As Integer, Optional WithNumber As Boolean = True) As String
            Get
                Try

                    Using cmd As New SQLCommand
                        Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        cmd.CommandText = "SELECT Number,Name from PROVOZOVNY_CIS_Sklady with (nolock) where ID=" & ID
                        reader = cmd.ExecuteReader
                        If reader.Read Then
                            If WithNumber Then
                                Return "(" & reader.Item("Number").ToString.Trim & ") - " & reader.Item("Name").ToString.Trim
                            Else
                                Return reader.Item("Name").ToString.Trim
                            End If

                        Else
                            Return Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(nenastaveno)")
                        End If

                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Prefers NameEshop when it is non-blank after trimming, and otherwise uses Name. A
        ''' missing row returns a translated placeholder.
        ''' </summary>
        Public Shared ReadOnly Property NameToShow(ID As Integer) As String
            Get
                Try
                    Using Cmd As New SQLCommand
                        Cmd.CommandText = "SELECT Name, NameEshop from PROVOZOVNY_CIS_Sklady with (nolock) where ID=" & ID
                        If Cmd.Read Then
                            If Cmd.ReadString("NameEshop").Trim.Length > 0 Then Return Cmd.ReadString("NameEshop").Trim Else Return Cmd.ReadString("Name").Trim
                        End If
                        Return Translation.Translator.TranslateObject("(není)")
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try

                ' Reached only after a caught exception, because both paths inside the Using block
                ' return.
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Returns the trimmed Number of one warehouse, or "" after a logged exception.
        ''' </summary>
        Public Shared ReadOnly Property Number(ID As Integer) As String
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT Number FROM PROVOZOVNY_CIS_Sklady with (nolock) where ID=" & ID
                        Return cmd.ScalarString.Trim
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads the Popis column as the description and trims it. Returns "" on a logged
        ''' exception.
        ''' </summary>
        Public Shared ReadOnly Property Description(ID As Integer) As String
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT Popis FROM PROVOZOVNY_CIS_Sklady with (nolock) where ID=" & ID
                        Return cmd.ScalarString.Trim
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Counts every row whose ID_Parent matches, with no Archivace filter, so archived
        ''' sub-warehouses still make this True.
        ''' </summary>
        Public Shared ReadOnly Property HasSubWarehouses(ByVal IDSklad As Integer) As Boolean
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT count(*) FROM PROVOZOVNY_CIS_Sklady with (nolock) where ID_Parent=" & IDSklad
                        Return cmd.ScalarInt32 > 0
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' A warehouse is empty when SKLAD_Karty has no rows with its ID. A failed query returns
        ''' False, so an error reads as "not empty".
        ''' </summary>
        Public Shared ReadOnly Property IsEmpty(IDSklad As Integer) As Boolean
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT count(*) FROM SKLAD_Karty with (nolock) where ID_Sklad=" & IDSklad
                        Return cmd.ScalarInt32 <= 0
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Note the parameter order: IDStredisko comes first and IDSklad second, the reverse of
        ''' PovolitPristupStrediska. Returns True when at least one link row exists.
        ''' </summary>
        Public Shared ReadOnly Property MaPristupStredisko(ByVal IDStredisko As Integer, ByVal IDSklad As Integer) As Boolean
            Get
                Try
                    Using cmd As SQLCommand = New SQLCommand("SELECT count(ID) as cid from PROVOZOVNY_Strediska_Sklady with (nolock) WHERE ID_Sklad=" & IDSklad & " AND ID_Stredisko=" & IDStredisko)
                        Return cmd.ScalarInt32 > 0
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Returns True only for a level-1 warehouse. The CASE yields 0 for every other level, and
        ''' an exception yields False.
        ''' </summary>
        Public Shared ReadOnly Property JeHlavni(ByVal ID As Integer) As Boolean
            Get
                Try
                    Using cmd As SQLCommand = New SQLCommand("SELECT CASE WHEN ID_Level = 1 THEN 1 ELSE 0 END from PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & ID)
                        Return cmd.ScalarInt32 > 0
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Finds the owning Stredisko through the head warehouse. A level-1 warehouse uses its own
        ''' row, and any other uses its ID_Parent row. For example, sub-warehouse 12 with ID_Parent
        ''' 5, where warehouse 5 has ID_Stredisko 3, gives 3. If IDSklad does not exist, the
        ''' subqueries yield NULL and isnull turns the lookup key into -1.
        ''' </summary>
        Public Shared ReadOnly Property IDStredisko(ByVal IDSklad As Integer) As Integer
            Get
                Try
                    Using cmd As SQLCommand = New SQLCommand("SELECT ID_Stredisko FROM	PROVOZOVNY_CIS_Sklady WHERE	ID= isnull((CASE WHEN (SELECT ID_Level FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & IDSklad & ")=1 THEN  " & IDSklad & " ELSE (SELECT ID_Parent FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & IDSklad & ") END),-1) ")
                        Dim ID As Integer = cmd.ScalarInt32
                        ' A 0 result is reported as -1, so callers get the same -1 "none" value
                        ' that the catch returns.
                        If ID = 0 Then ID = -1
                        Return ID
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Returns the ID of a level-1 warehouse in the given Stredisko, mapping 0 to -1. If
        ''' several heads match, TOP 1 without ORDER BY does not fix which one is returned.
        ''' </summary>
        Public Shared ReadOnly Property IDHlavniSkladStrediska(ByVal IDStredisko As Integer) As Integer
            Get
                Try
                    Using cmd As SQLCommand = New SQLCommand("SELECT TOP 1 ID FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID_Level=1 AND ID_Stredisko=" & IDStredisko)
                        Dim ID As Integer = cmd.ScalarInt32
                        If ID = 0 Then ID = -1
                        Return ID
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Decides by ID_Parent = -1 rather than by ID_Level: a row with no parent returns its own
        ''' ID, and otherwise its parent's ID. For example, sub-warehouse 12 under 5 gives 5, and
        ''' head 5 gives 5.
        ''' </summary>
        Public Shared ReadOnly Property IDHlavniSkladPodskladu(ByVal IDPodsklad As Integer) As Integer
            Get
                Try
                    Using cmd As SQLCommand = New SQLCommand("SELECT CASE WHEN ID_Parent = -1 THEN ID ELSE ID_Parent END from PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & IDPodsklad)
                        Return cmd.ScalarInt32
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    ' -0 is simply 0, so a failure here returns 0, not the -1 that the sibling
                    ' lookups return.
                    Return -0
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Sub-warehouses keyed by ID, enumerated in ascending key order. The Subwarehouses
        ''' property hands out this same instance, so callers can change its contents.
        ''' </summary>
        Private _Subwarehouses As New SortedDictionary(Of Integer, Warehouse)

#Region "Public tabulkove promenne"
        ''' <summary>
        ''' Set only through _ID in the constructors. -1 means the instance refers to no stored
        ''' warehouse.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1
#End Region

#Region "Public tabulkove promenne"
        Public Property Number As String = ""
#End Region

#Region "Public tabulkove promenne"
        Public Property Name As String = ""
#End Region
#Region "Public tabulkove promenne"
        Public Property NameEshop As String = ""
#End Region
#Region "Public tabulkove promenne"
        Public Property Archived As Boolean = False
#End Region

#Region "Public tabulkove promenne"
        Public Property EcommerceVisible As Boolean = False
#End Region

        Public ReadOnly Property Subwarehouses As SortedDictionary(Of Integer, Warehouse)
            Get
                Return _Subwarehouses
            End Get
        End Property


        ''' <summary>
        ''' Builds a selection list whose first item is always a placeholder with ID -1, so a caller
        ''' can offer "none". It then adds non-archived rows with ID &gt; 0. The order is ID_Level
        ''' then Number, so all heads come before all sub-warehouses and children are not grouped
        ''' under their parent as in ListOfWarehouse. There is no catch, so a database error
        ''' propagates to the caller.
        ''' </summary>
        Public Shared Function ListOfSklady(Optional HeadOnly As Boolean = False) As List(Of SkladItemSimple)
            Dim lst As New List(Of SkladItemSimple)
            lst.Add(New SkladItemSimple With {.ID = -1, .Name = Translation.Translator.TranslateObject("(nenastaveno)")})
            Using cmd As New SQLCommand
                Dim query As New Ixleza.ERP.Database.Query
                query.Append(" SELECT      * ")
                query.Append(" FROM	    PROVOZOVNY_CIS_Sklady with (nolock) ")
                query.Append("	WHERE       ID > 0 AND  isnull(Archivace,0)=0 " & If(HeadOnly, " AND PROVOZOVNY_CIS_Sklady.ID_Level=1 ", "") & " ")
                query.Append(" ORDER BY	PROVOZOVNY_CIS_Sklady.ID_Level, Number ")
                cmd.CommandText = query.Text
                While cmd.Read
                    ' Number and Name are stored untrimmed here. SkladItemSimple.FullName trims
                    ' them when it builds the display text.
                    lst.Add(New SkladItemSimple With {.ID = cmd.ReadInt32("ID"), .ID_Level = cmd.ReadInt32("ID_Level"), .Number = cmd.ReadString("Number"), .Name = cmd.ReadString("Name")})
                End While

            End Using
            Return lst
        End Function

    End Class

End Namespace
