' Defines per-catalog-item value objects for bonus points, cashback and visibility conditions,
' along with the shared database accessors that load and save those conditions.
' CatalogItemConditions holds lists of branch, transport, country and category conditions. Through
' its owner item and that item's owner Options, HiddenByConditions decides whether the item is
' hidden for the current customer country, branch and assigned categories. Each condition class
' exposes shared properties indexed by catalog item ID: getters read rows into new condition
' objects, and setters delete every stored row for that item and insert the supplied ones in one
' command. CatalogItemConditionsCategory also creates, loads, updates and deletes the category
' definitions themselves.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Errors
Imports System.ComponentModel

Namespace Catalogs.Products

#Region "Subclases"

    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid expand this object into its own properties
    ''' instead of showing one opaque value; every class here carries the same attribute.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemBonus

        ''' <summary>
        ''' Starts with zero points and a fresh Price so that Configured can read
        ''' ValuePrice.CustomerPrice without a null check; assigning Nothing to ValuePrice later
        ''' would make Configured throw.
        ''' </summary>
        Public Sub New()
            Me.ValuePoints = 0R
            Me.ValuePrice = New Prices.Product.Price()
        End Sub

        Public ReadOnly Property Configured() As Boolean
            Get
                ' Both values must be non-zero, and And evaluates both sides, so ValuePrice is
                ' dereferenced even when ValuePoints is zero. For example, 50 points with customer
                ' price 0 gives False, and 50 points with price 120 gives True; negative values
                ' also count as configured.
                If (Me.ValuePoints <> 0R And Me.ValuePrice.CustomerPrice <> 0R) Then Return True
                Return False
            End Get
        End Property


        Public Property ValuePoints() As Double
        Public Property ValuePrice() As Prices.Product.Price
    End Class


    ''' <summary>
    ''' Pro definici cashbacku.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemCashback

        ''' <summary>
        ''' Přidaná hodnota v %
        ''' </summary>
        Public Property Price1() As Double = 0

        ''' <summary>
        ''' Částka pro pocítání cashbacku
        ''' </summary>
        Public Property Price2() As Double = 0

        ''' <summary>
        ''' This is the only constructor, so callers must always supply both amounts; there is no
        ''' parameterless form.
        ''' </summary>
        Public Sub New(Price1 As Double, Price2 As Double)
            Me.Price1 = Price1
            Me.Price2 = Price2
        End Sub

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemConditions

        ''' <summary>
        ''' The owner is fixed here and cannot change afterwards; HiddenByConditions reaches the
        ''' customer options through Owner.Owner, so passing Nothing makes that check always report
        ''' the item as visible.
        ''' </summary>
        Public Sub New(Owner As CatalogItemBase)
            _Owner = Owner
        End Sub

        Private ReadOnly _Owner As CatalogItemBase = Nothing

        Friend ReadOnly Property Owner() As CatalogItemBase
            Get
                Return Me._Owner
            End Get
        End Property

        Public ReadOnly Property Branches() As List(Of CatalogItemConditionsBranch)
            Get
                Return Me._Branches
            End Get
        End Property

        Public ReadOnly Property Transport() As List(Of CatalogItemConditionsTransport)
            Get
                Return Me._Transport
            End Get
        End Property

        Public ReadOnly Property Countries() As List(Of CatalogItemConditionsCountry)
            Get
                Return Me._Countries
            End Get
        End Property

        Public ReadOnly Property Categories() As List(Of CatalogItemConditionsCategory)
            Get
                Return Me._Categories
            End Get
        End Property

        ''' <summary>
        ''' The four lists are created once and never replaced; callers change conditions by
        ''' mutating these instances through the read-only properties.
        ''' </summary>
        Private ReadOnly _Branches As New List(Of CatalogItemConditionsBranch)
        Private ReadOnly _Transport As New List(Of CatalogItemConditionsTransport)
        Private ReadOnly _Countries As New List(Of CatalogItemConditionsCountry)
        Private ReadOnly _Categories As New List(Of CatalogItemConditionsCategory)

        ''' <summary>
        ''' Three independent checks are combined, and the item is hidden as soon as any one of them
        ''' sets its flag; an item with no conditions at all stays visible.
        ''' </summary>
        Public ReadOnly Property HiddenByConditions() As Boolean
            Get
                ' Without the owner chain there are no customer options to compare against, so the
                ' item is treated as visible.
                If Me.Owner Is Nothing Then Return False
                If Me.Owner.Owner Is Nothing Then Return False

                Dim CountryAccess As Boolean = False
                Dim BranchAccess As Boolean = False
                Dim CategoryBan As Boolean = False

                Dim ConditionsType As CatalogItemConditionsType = CatalogItemConditionsType.Unknown

                ' The mode of the whole country list comes from its first entry only; later
                ' entries are compared by country regardless of their own Type.
                If Me.Countries.Count > 0 Then ConditionsType = Me.Countries(0).Type

                Select Case ConditionsType
                    ' Included works as a whitelist: a match clears the flag, and Exit Select
                    ' skips the line below that would set it. For example, with list [A Included,
                    ' B Included] and customer country C, nothing matches, CountryAccess ends True
                    ' and the item is hidden; customer country B gives False.
                    Case CatalogItemConditionsType.Included
                        For Each Condition As CatalogItemConditionsCountry In Me.Countries
                            If Condition.Country = Me.Owner.Owner.Options.IDCustomerCountry Then
                                CountryAccess = False

                                Exit Select
                            End If
                        Next

                        CountryAccess = True

                    ' Excluded works as a blacklist: the item is hidden only when the customer's
                    ' country appears in the list.
                    Case CatalogItemConditionsType.Excluded
                        For Each Condition As CatalogItemConditionsCountry In Me.Countries
                            If Condition.Country = Me.Owner.Owner.Options.IDCustomerCountry Then
                                CountryAccess = True

                                Exit Select
                            End If
                        Next

                        CountryAccess = False

                    ' An empty country list arrives here through the Unknown default, so no
                    ' country restriction applies.
                    Case CatalogItemConditionsType.Unknown
                        CountryAccess = False

                    Case Else
                        CountryAccess = False

                End Select

                ' Only entries whose IDBranch equals the current branch affect the flag, and the
                ' loop keeps scanning, so when several entries match, the last one decides. An
                ' Included match clears the flag and an Excluded match sets it, so branches absent
                ' from the list are never hidden by this check. For example, [branch 5 Excluded]
                ' with current branch 5 hides the item.
                If Me.Branches.Count > 0 Then
                    For Each Condition As CatalogItemConditionsBranch In Me.Branches
                        If Condition.IDBranch = Me.Owner.Owner.Options.IDBranch Then
                            Select Case Condition.Type
                                Case CatalogItemConditionsType.Included
                                    BranchAccess = False

                                Case CatalogItemConditionsType.Excluded
                                    BranchAccess = True

                                    Continue For
                            End Select
                        End If
                    Next
                End If

                If Me.Categories.Count > 0 Then
                    For Each Condition As CatalogItemConditionsCategory In Me.Categories
                        ' Only categories with Hide behavior are checked, and the first one
                        ' missing from the customer's assigned categories hides the item. For
                        ' example, Hide category 3 with assigned categories {1, 2} sets
                        ' CategoryBan.
                        If Condition.Behavior = ConditionsCategoryBehavior.Hide Then
                            If Not Me.Owner.Owner.Options.AssignedCategories.Contains(Condition.ID) Then
                                CategoryBan = True

                                Exit For
                            End If
                        End If
                    Next
                End If

                If BranchAccess Or CountryAccess Or CategoryBan Then Return True
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Only transport and country conditions count here; an item with just branch or category
        ''' conditions reports False.
        ''' </summary>
        Public ReadOnly Property Exists As Boolean
            Get
                If Me.Transport.Count > 0 Then Return True
                If Me.Countries.Count > 0 Then Return True

                Return False
            End Get
        End Property

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemConditionsBranch

        ''' <summary>
        ''' Instances cannot be changed after construction; to alter a branch condition, replace the
        ''' entry in the owning list.
        ''' </summary>
        Public Sub New(IDBranch As Integer, Type As CatalogItemConditionsType)
            Me._IDBranch = IDBranch
            Me._Type = Type
        End Sub

        Private ReadOnly _IDBranch As Integer = -1
        Private ReadOnly _Type As CatalogItemConditionsType = CatalogItemConditionsType.Unknown

        Public ReadOnly Property IDBranch() As Integer
            Get
                Return Me._IDBranch
            End Get
        End Property

        Public ReadOnly Property Type() As CatalogItemConditionsType
            Get
                Return Me._Type
            End Get
        End Property

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemConditionsCategory

        Public Sub New(ID As Integer, Name As String, Description As String, Behavior As ConditionsCategoryBehavior)
            Me.ID = ID
            Me.Name = Name
            Me.Description = Description
            Me.Behavior = Behavior
        End Sub

        Public Property ID() As Integer = -1
        Public Property Name() As String = ""
        Public Property Description() As String = ""

        Public Property Behavior() As ConditionsCategoryBehavior = ConditionsCategoryBehavior.Hide

        ''' <summary>
        ''' Reads every category definition. Failures are logged and swallowed, so the caller gets
        ''' whatever rows were read before the error, possibly an empty list, but never an
        ''' exception.
        ''' </summary>
        Public Shared ReadOnly Property List() As List(Of CatalogItemConditionsCategory)
            Get
                Dim Result As New List(Of CatalogItemConditionsCategory)

                Try
                    Using Command As New SQLCommand
                        Command.CommandText = "SELECT * FROM SKLAD_Produkty_Categories "
                        Do While Command.Read
                            ' A missing or unrecognized Behavior value falls back to Hide, the
                            ' same default the property uses.
                            Dim Category As New CatalogItemConditionsCategory(
                                Command.ReadInt32("ID"),
                                Command.ReadString("CategoryName"),
                                Command.ReadString("CategoryDesc"),
                                Command.ReadEnum(Of ConditionsCategoryBehavior)("Behavior", ConditionsCategoryBehavior.Hide)
                            )

                            Result.Add(Category)
                        Loop
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                End Try

                Return Result
            End Get
        End Property
        ''' <summary>
        ''' The getter returns the category IDs linked to the given catalog item, and the setter
        ''' replaces that whole link set. Neither side catches exceptions, so database errors reach
        ''' the caller.
        ''' </summary>
        Public Shared Property List(ID As Integer) As List(Of Integer)
            Get
                Using Command As New SQLCommand
                    ' The nolock hint reads without shared locks, so the list may include rows
                    ' from transactions that are not yet committed.
                    Command.CommandText = "SELECT IDCategory FROM SKLAD_Produkty_Conditions_Categories with (nolock) WHERE IDCatalogItem=" & ID
                    Return Command.ExecuteList("IDCategory")
                End Using
            End Get
            Set(value As List(Of Integer))
                Using Command As New SQLCommand
                    Dim Query As New Ixleza.ERP.Database.Query
                    With Query
                        ' The delete runs first in the same command text, which gives the setter
                        ' replace-all behavior: an empty list just removes every link. Duplicates
                        ' are not filtered, so a repeated ID is inserted once per occurrence.
                        .Append("DELETE SKLAD_Produkty_Conditions_Categories WHERE IDCatalogItem=" & ID)

                        For Each IDCategory In value
                            ' INSERT with a SELECT of literal values adds exactly one row per ID;
                            ' both values are Integers concatenated into the text.
                            .Append("INSERT INTO SKLAD_Produkty_Conditions_Categories (IDCategory,IDCatalogItem) SELECT " & IDCategory & "," & ID)
                        Next
                    End With

                    Command.CommandText = Query.Text
                    Command.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other category methods, Load does not log; a missing ID or any database error
        ''' is thrown to the caller.
        ''' </summary>
        Public Shared Function Load(ID As Integer) As CatalogItemConditionsCategory
            Try
                Using Command As New SQLCommand
                    Command.CommandText = "SELECT * FROM SKLAD_Produkty_Categories WHERE ID=" & ID
                    If Command.Read Then Return New CatalogItemConditionsCategory(
                        Command.ReadInt32("ID"),
                        Command.ReadString("CategoryName"),
                        Command.ReadString("CategoryDesc"),
                        Command.ReadEnum(Of ConditionsCategoryBehavior)("Behavior", ConditionsCategoryBehavior.Hide)
                    )
                    ' Reached only when the query returned no row, because a found row returns
                    ' from inside the Using block.
                    Throw New Exception("Category doesn't exist.")
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the new category's ID, or -1 when the insert fails (after logging) or no value
        ''' comes back, so callers test for -1 rather than catching.
        ''' </summary>
        Public Shared Function Create(Name As String, Description As String, Behavior As ConditionsCategoryBehavior) As Integer
            Try
                Using Command As New SQLCommand
                    With Command
                        Dim q As New Ixleza.ERP.Database.Query

                        With q
                            .Append("INSERT INTO    SKLAD_Produkty_Categories")
                            .Append("               (")
                            .Append("               CategoryName").Comma
                            .Append("               CategoryDesc").Comma
                            .Append("               Behavior")
                            .Append("               )")
                            ' The value returned by AddParameter is spliced into the text, while
                            ' the name, description and behavior are registered on the command as
                            ' typed parameters.
                            .Append("SELECT         " & Command.AddParameter("CategoryName", SqlDbType.NVarChar, Name)).Comma
                            .Append("               " & Command.AddParameter("CategoryDesc", SqlDbType.NVarChar, Description)).Comma
                            .Append("               " & Command.AddParameter("Behavior", SqlDbType.Int, Behavior))
                            ' The second SELECT returns the identity value generated by the insert
                            ' above, and ExecuteScalar returns that value as the new category's ID.
                            .Append("SELECT         CAST(SCOPE_IDENTITY() AS int) as ID ")
                        End With

                        .CommandText = q.Text

                        ' -1 is passed as the fallback value, the same value the Catch block
                        ' returns.
                        Return .ExecuteScalarWithDefaultValue(Of Integer)(-1)
                    End With
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Returns True only when at least one row changed; False means either no category has this
        ''' ID or the update failed and was logged.
        ''' </summary>
        Public Shared Function Update(ID As Integer, Name As String, Description As String, Behavior As ConditionsCategoryBehavior) As Boolean
            Try
                Using Command As New SQLCommand
                    With Command
                        Dim q As New Ixleza.ERP.Database.Query

                        With q
                            .Append("UPDATE     SKLAD_Produkty_Categories")
                            .Append("SET        CategoryName=" & Command.AddParameter("CategoryName", SqlDbType.NVarChar, Name)).Comma
                            .Append("           CategoryDesc=" & Command.AddParameter("CategoryDesc", SqlDbType.NVarChar, Description)).Comma
                            .Append("           Behavior=" & Command.AddParameter("Behavior", SqlDbType.Int, Behavior))
                            .Append("WHERE      ID=" & ID)
                        End With

                        .CommandText = q.Text

                        Return .ExecuteNonQuery > 0
                    End With
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removes only the category definition row; this statement does not touch
        ''' SKLAD_Produkty_Conditions_Categories. It returns False when nothing matched or after a
        ''' logged error.
        ''' </summary>
        Public Shared Function Delete(ID As Integer) As Boolean
            Try
                Using Command As New SQLCommand
                    With Command
                        Dim q As New Ixleza.ERP.Database.Query

                        With q
                            .Append("DELETE     SKLAD_Produkty_Categories")
                            .Append("WHERE      ID=" & ID)
                        End With

                        .CommandText = q.Text

                        Return .ExecuteNonQuery > 0
                    End With
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemConditionsCountry

        Public Sub New(Country As Countries, Type As CatalogItemConditionsType)
            Me._Country = Country
            Me._Type = Type
        End Sub

        Private ReadOnly _Country As Countries = Countries._notset
        Private ReadOnly _Type As CatalogItemConditionsType = CatalogItemConditionsType.Unknown

        Public ReadOnly Property Country As Countries
            Get
                Return Me._Country
            End Get
        End Property

        Public ReadOnly Property Type As CatalogItemConditionsType
            Get
                Return Me._Type
            End Get
        End Property

        ''' <summary>
        ''' The getter maps each stored row for the given catalog item to a new entry, and the
        ''' setter rewrites the item's full country list; exceptions propagate from both.
        ''' </summary>
        Public Shared Property Conditions(ID As Integer) As List(Of CatalogItemConditionsCountry)
            Get
                Dim Result As New List(Of CatalogItemConditionsCountry)

                Using Command As New SQLCommand
                    Dim q As New Ixleza.ERP.Database.Query
                    With q
                        .Append("SELECT		Conditions.IDCountry        as IDCountry").Comma
                        .Append("           Conditions.Condition        as Condition ")
                        .Append("FROM		SKLAD_Produkty_Conditions_Countries Conditions With (nolock) ")
                        .Append("WHERE      Conditions.IDCatalogItem=" & ID)
                    End With

                    Command.CommandText = q.Text
                    Do While Command.Read
                        ' Unreadable values fall back to Countries._notset and Unknown; an Unknown
                        ' first entry makes HiddenByConditions skip the country check.
                        Result.Add(New CatalogItemConditionsCountry(
                            Command.ReadEnum(Of Countries)("IDCountry", Countries._notset),
                            Command.ReadEnum(Of CatalogItemConditionsType)("Condition", CatalogItemConditionsType.Unknown)
                        ))
                    Loop
                End Using

                Return Result
            End Get
            Set(value As List(Of CatalogItemConditionsCountry))
                Using Command As New SQLCommand
                    Dim q As New Ixleza.ERP.Database.Query
                    With q
                        ' Deleting first and inserting in the same command text makes the stored
                        ' rows match the supplied list exactly; an empty list clears every country
                        ' condition for the item.
                        .Append("DELETE     SKLAD_Produkty_Conditions_Countries ")
                        .Append("WHERE      IDCatalogItem=" & ID)

                        For Each Condition In value
                            .Append("INSERT INTO    SKLAD_Produkty_Conditions_Countries ")
                            .Append("               (")
                            .Append("               IDCatalogItem").Comma
                            .Append("               IDCountry").Comma
                            .Append("               Condition")
                            .Append("               )")
                            .Append("SELECT         " & ID).Comma
                            ' VB's & operator turns the enum values into their underlying numbers,
                            ' so each row stores numbers for both country and mode.
                            .Append("               " & Condition.Country).Comma
                            .Append("               " & Condition.Type)
                        Next
                    End With

                    Command.CommandText = q.Text
                    Command.ExecuteNonQuery(SQLCommand.QueryExecutionType.NonQuery)
                End Using
            End Set
        End Property

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemConditionsTransport

        ''' <summary>
        ''' Supported is stored as given; the Conditions getter below always passes True.
        ''' </summary>
        Public Sub New(IDTransport As Integer, Name As String, Type As CatalogItemConditionsType, Supported As Boolean)
            Me._IDTransport = IDTransport
            Me._Name = Name
            Me._Type = Type
            Me._Supported = Supported
        End Sub

        Private ReadOnly _IDTransport As Integer = -1
        Private ReadOnly _Name As String = ""
        Private ReadOnly _Type As CatalogItemConditionsType = CatalogItemConditionsType.Unknown
        Private ReadOnly _Supported As Boolean = True

        Public ReadOnly Property IDTransport As Integer
            Get
                Return Me._IDTransport
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Me._Name
            End Get
        End Property

        Public ReadOnly Property Type As CatalogItemConditionsType
            Get
                Return Me._Type
            End Get
        End Property

        Public ReadOnly Property Supported As Boolean
            Get
                Return Me._Supported
            End Get
        End Property

        ''' <summary>
        ''' Uses the same read-all and replace-all pattern as the country conditions, and also reads
        ''' a translated transport name.
        ''' </summary>
        Public Shared Property Conditions(ID As Integer) As List(Of CatalogItemConditionsTransport)
            Get
                Dim Result As New List(Of CatalogItemConditionsTransport)
                Using Command As New SQLCommand
                    Dim q As New Ixleza.ERP.Database.Query
                    With q
                        .Append("SELECT		Conditions.IDTransport      as IDTransport").Comma
                        .Append("           Conditions.Condition        as Condition").Comma
                        ' TSQLDynamic builds the SQL expression for the NazevDopravy column in the
                        ' session language, so the name follows Session.Info.Language at the
                        ' moment of reading.
                        .Append("           " & Culture.Translation.SQLTranslator.TSQLDynamic("NazevDopravy", Session.Info.Language) & " as TransportName")
                        .Append("FROM		SKLAD_Produkty_Conditions_Transport Conditions With (nolock) ")
                        ' LEFT JOIN keeps conditions even when no matching transport group row
                        ' exists, so every stored condition for the item is returned.
                        .Append("           LEFT JOIN")
                        .Append("           DOPRAVA_CIS_SkupinyDoprav Transports With (nolock) ON Transports.ID=Conditions.IDTransport ")
                        .Append("WHERE      Conditions.IDCatalogItem=" & ID)
                    End With

                    Command.CommandText = q.Text
                    Do While Command.Read
                        ' A missing IDTransport reads as -1, and Supported is always True for
                        ' loaded entries because the query selects no such column.
                        Result.Add(New CatalogItemConditionsTransport(
                            Command.ReadInt32("IDTransport", -1),
                            Command.ReadString("TransportName"),
                            Command.ReadEnum(Of CatalogItemConditionsType)("Condition", CatalogItemConditionsType.Unknown),
                            True
                        ))
                    Loop
                End Using

                Return Result
            End Get
            Set(value As List(Of CatalogItemConditionsTransport))
                Using Command As New SQLCommand
                    Dim q As New Ixleza.ERP.Database.Query
                    With q
                        .Append("DELETE     SKLAD_Produkty_Conditions_Transport ")
                        .Append("WHERE      IDCatalogItem=" & ID)

                        ' Only IDTransport and Type are written; Name and Supported are not
                        ' stored, so after a save and reload they come only from what the getter
                        ' computes.
                        For Each Condition In value
                            .Append("INSERT INTO    SKLAD_Produkty_Conditions_Transport ")
                            .Append("               (")
                            .Append("               IDCatalogItem").Comma
                            .Append("               IDTransport").Comma
                            .Append("               Condition")
                            .Append("               )")
                            .Append("SELECT         " & ID).Comma
                            .Append("               " & Condition.IDTransport).Comma
                            .Append("               " & Condition.Type)
                        Next
                    End With

                    Command.CommandText = q.Text
                    Command.ExecuteNonQuery(SQLCommand.QueryExecutionType.NonQuery)
                End Using
            End Set
        End Property

    End Class

#End Region

End Namespace
