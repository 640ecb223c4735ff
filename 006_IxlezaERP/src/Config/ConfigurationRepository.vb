Imports System.ComponentModel
Imports SqlDataReader = Microsoft.Data.SqlClient.SqlDataReader
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.errors
Imports Ixleza.ERP.Beacon
Imports System
Imports System.Threading
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data


Imports DateTime = Ixleza.ElvaLia.Culture.DateTime
Imports System.ComponentModel.TypeDescriptor

Namespace Config
''' <summary>
''' All instances share one cache because both lists are Shared; an instance only adds its IDBranch,
''' which picks the global or branch list, and ResetPropertyMode, which turns setters into removals.
''' </summary>
Public MustInherit Class ConfigurationRepository
    Inherits ConfigurationBase

    ''' <summary>
    ''' The instance wrappers LoadConfiguration and SaveConfiguration raise these after the shared
    ''' work returns; being Protected, they can only be handled inside subclasses.
    ''' </summary>
    Protected Delegate Sub ConfigurationSavedEventHandler()
    Protected Delegate Sub ConfigurationLoadedEventHandler()
    Protected Event ConfigurationSaved As ConfigurationSavedEventHandler
    Protected Event ConfigurationLoaded As ConfigurationLoadedEventHandler

#Region "'Private Properties'"

    ''' <summary>
    ''' -1 selects the global list; any other value selects that branch's list in the cache, while
    ''' LoadValueSpecific, GetValueFile and GetValueHTML only query branch rows when the value is
    ''' above 0.
    ''' </summary>
    Private iIDBranch As Int32 = -1

    ''' <summary>
    ''' One cached row. The getters and setters keep to fixed slots: Value holds scalars, ValueN
    ''' holds long text and encoded lists, and ValueXML holds XML text. Modified is set by every
    ''' setter, and in this class only ReloadConfigurationAsync sets it back to False.
    ''' </summary>
    Protected Class StoredValue
        Public Property ID As Long = -1
        Public Property Value As String = ""
        Public Property ValueN As String = ""
        Public Property ValueXML As String = ""
        Public Property Modified As Boolean = False
        Public Property IsValid As Boolean = True

        ''' <summary>
        ''' Used for rows read from the table and for entries a setter creates; a setter passes ""
        ''' for the two slots it does not write.
        ''' </summary>
        Public Sub New(ID As Long, v As String, vN As String, vXML As String)
            Me.ID = ID
            Me.Value = v
            Me.ValueN = vN
            Me.ValueXML = vXML
            Me.IsValid = True
        End Sub

        ''' <summary>
        ''' Marks the entry as not valid; the three text slots keep their empty defaults.
        ''' </summary>
        Public Sub New(ID As Long)
            IsValid = False
        End Sub
    End Class
    ''' <summary>
    ''' Global entries keyed by SET_ID. It is also the lock object for both lists, and
    ''' LoadAllConfiguration clears it rather than replacing it, so every thread keeps locking the
    ''' same object.
    ''' </summary>
    Private Shared AllPropertiesList As New SortedList(Of Long, StoredValue)()
    ''' <summary>
    ''' Holds only branch overrides; a branch with no rows has no inner list until a load or a
    ''' setter creates one. Lookups that miss here go on to AllPropertiesList.
    ''' </summary>
    Private Shared AllPropertiesListByBranch As New SortedList(Of Int32, SortedList(Of Long, StoredValue))()
    ''' <summary>
    ''' Set to True only at the end of a LoadAllConfiguration in which both queries succeed. While
    ''' it is False, every getter goes to LoadValueSpecific and SaveAllConfiguration throws.
    ''' </summary>
    Public Shared Loaded As Boolean = False
#End Region

#Region "Protected Members"

    ''' <summary>
    ''' While True, each SetValue* call, including the enum and list wrappers that pass through to
    ''' them, removes the entry in the current scope instead of storing a value, so the next read
    ''' falls back to the global entry or the default.
    ''' </summary>
    <Browsable(False)>
    <InternalProperty()>
    Public Property ResetPropertyMode As Boolean = False

    ''' <summary>
    ''' Changing the branch changes which list every later get and set uses on this instance; the
    ''' shared lists are not touched.
    ''' </summary>
    <Browsable(False)>
    <InternalProperty()>
    Public Property IDBranch As Int32
        Get
            Return iIDBranch
        End Get
        Set(value As Int32)
            iIDBranch = value
            ' The field is assigned first because SetAllPropertiesAttribute reads IDBranch to
            ' decide what to show.
            If EditMode Then SetAllPropertiesAttribute()
        End Set
    End Property
    ''' <summary>
    ''' True only when the concrete subclass carries the ConfigurableByBranch attribute itself;
    ''' inherit is False, so the attribute on a base class does not count.
    ''' </summary>
    <Browsable(False)>
    <InternalProperty()>
    Public ReadOnly Property ConfigurableByBranch As Boolean
        Get
            If Me.GetType.GetCustomAttributes(GetType(ConfigurableByBranch), False).Length > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Flips the private Browsable field of the BrowsableAttribute instance that TypeDescriptor
    ''' returns, so a property grid shows or hides each property without new attribute classes.
    ''' Properties marked InternalProperty are always hidden. With a branch selected, only
    ''' properties marked ConfigurableByBranch are shown. With no branch (-1), every non-internal
    ''' property is shown. A property that declares no Browsable attribute gets the shared default
    ''' instance, which every such property uses, so it is left as it is.
    ''' </summary>
    Private Sub SetAllPropertiesAttribute()
        ' Reflection supplies the public property names, including inherited ones; each name is
        ' then looked up through TypeDescriptor so that the attribute objects changed below are
        ' the ones a property grid reads.
        Dim PI As Reflection.PropertyInfo() = Me.GetType.GetProperties()

        For Each pr In PI
            Dim object_property As PropertyDescriptor = TypeDescriptor.GetProperties(Me)(pr.Name)
            If object_property IsNot Nothing Then
                ' The comparison uses DisplayName, not the property name, so these two scope
                ' properties take the Else path and are always hidden.
                If object_property.DisplayName <> "IDBranch" And object_property.DisplayName <> "ConfigurableByBranch" Then

                    Dim cfgByBranch As ConfigurableByBranch = CType(object_property.Attributes(GetType(ConfigurableByBranch)), ConfigurableByBranch)

                    Dim P1 As BrowsableAttribute = CType(object_property.Attributes(GetType(BrowsableAttribute)), BrowsableAttribute)
                    ' This test comes before the InternalProperty check, so InternalProperty only
                    ' hides a property that also declares its own Browsable attribute.
                    If P1 Is BrowsableAttribute.Default Then Continue For
                    Dim P2 As InternalProperty = CType(object_property.Attributes(GetType(InternalProperty)), InternalProperty)

                    If P2 IsNot Nothing Then
                        ' The field is found by name, case-insensitively, among public and
                        ' non-public members; if no such field is found, Field is Nothing and the
                        ' property is left unchanged.
                        Dim Field As System.Reflection.FieldInfo = P1.[GetType]().GetField("Browsable", System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                        If Field IsNot Nothing Then Field.SetValue(P1, False)
                    Else
                        ' A branch is selected, so only properties that can be overridden per
                        ' branch stay visible.
                        If IDBranch <> -1 Then

                            If cfgByBranch IsNot Nothing Then
                                Dim Field As System.Reflection.FieldInfo = P1.[GetType]().GetField("Browsable", System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                                If Field IsNot Nothing Then Field.SetValue(P1, True)
                            Else
                                Dim Field As System.Reflection.FieldInfo = P1.[GetType]().GetField("Browsable", System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                                If Field IsNot Nothing Then Field.SetValue(P1, False)
                            End If
                        Else
                            ' Global scope: every property that is not internal is shown.
                            Dim Field As System.Reflection.FieldInfo = P1.[GetType]().GetField("Browsable", System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                            If Field IsNot Nothing Then Field.SetValue(P1, True)
                        End If
                    End If
                Else
                    ' Reached only for IDBranch and ConfigurableByBranch, whose visibility does
                    ' not depend on the scope.
                    Dim P1 As BrowsableAttribute = CType(object_property.Attributes(GetType(BrowsableAttribute)), BrowsableAttribute)
                    Dim Field As System.Reflection.FieldInfo = P1.[GetType]().GetField("Browsable", System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                    If Field IsNot Nothing Then
                        Field.SetValue(P1, False)
                    End If
                End If
            End If
        Next


    End Sub



    ''' <summary>
    ''' LoadAllConfiguration logs and swallows its own errors, so ConfigurationLoaded is raised even
    ''' when loading failed; a handler has to check Loaded to know the outcome.
    ''' </summary>
    Public Sub LoadConfiguration()
        LoadAllConfiguration()
        RaiseEvent ConfigurationLoaded()
    End Sub
    ''' <summary>
    ''' Runs under the list lock for the whole read, so getters on other threads wait until both
    ''' queries finish. Global rows are read first, then branch rows; when the same SET_ID appears
    ''' twice in one scope, the first row the reader returns is kept.
    ''' </summary>
    Public Shared Sub LoadAllConfiguration()
        SyncLock AllPropertiesList
        Try
            Using cmd As New SQLCommand()
                Dim R As SqlDataReader = Nothing


                ' Loaded is reset and the global cache is cleared before reading. If a query fails,
                ' the error is only logged and Loaded stays False.
                Loaded = False
                ' Clear keeps the same list object, which also serves as the lock other threads
                ' are waiting on.
                AllPropertiesList.Clear()

                ' isnull(SET_BranchID,-1) counts NULL-branch rows as global, and a NULL SET_VALUE
                ' arrives as ''. SET_VALUE_N is trimmed in code, and a NULL XML_Configuration
                ' becomes an empty string through DBNull.ToString.
                cmd.CommandText = "SELECT isnull(SET_BranchID,-1) as BranchID, SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N, XML_Configuration  From Z_SYSTEM_GLOBAL_SETTING with (nolock) WHERE SET_ID is not null AND isnull(SET_BranchID,-1) = -1 "
                R = cmd.ExecuteReader()
                While R.Read()
                    ' Duplicate guard: SortedList.Add would throw on a repeated key and end the
                    ' load with Loaded still False.
                    If Not AllPropertiesList.ContainsKey(CLng(R("SET_ID"))) Then
                        AllPropertiesList.Add(CLng(R("SET_ID")), New StoredValue(CLng(R("SET_ID")), CStr(R("SET_VALUE")), R("SET_VALUE_N").ToString.Trim, R("XML_Configuration").ToString))
                    End If
                End While
                R.Close()
                ' Cleared only after the global query has succeeded, so a failure in the first
                ' query leaves the old branch entries next to an empty global list.
                AllPropertiesListByBranch.Clear()

                cmd.CommandText = "SELECT isnull(SET_BranchID,-1) as BranchID, SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N, XML_Configuration  From Z_SYSTEM_GLOBAL_SETTING with (nolock) WHERE SET_ID is not null AND isnull(SET_BranchID,-1) != -1 "
                R = cmd.ExecuteReader()
                While R.Read()

                    ' Never -1 here, because the WHERE clause excludes global rows.
                    Dim BranchID As Int32 = CInt(R("BranchID"))
                    Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                    ' Each branch gets its inner list on its first row.
                    If AllPropertiesListByBranch.ContainsKey(BranchID) Then
                        PropertiesList = AllPropertiesListByBranch(BranchID)
                    Else
                        PropertiesList = New SortedList(Of Long, StoredValue)
                        AllPropertiesListByBranch.Add(BranchID, PropertiesList)
                    End If
                    If Not PropertiesList.ContainsKey(CLng(R("SET_ID"))) Then
                        PropertiesList.Add(CLng(R("SET_ID")), New StoredValue(CLng(R("SET_ID")), CStr(R("SET_VALUE")), R("SET_VALUE_N").ToString.Trim, R("XML_Configuration").ToString))
                    End If

                End While
                R.Close()
            End Using
            ' Reached only when both readers ran to the end without an exception.
            Loaded = True
        Catch ex As Exception
            ' The exception stops here; callers see no error, and only Loaded tells them the cache
            ' is incomplete.
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Returns at once. The new thread is a foreground thread, nothing joins it, and its errors are
    ''' only logged, so callers cannot tell when or whether the refresh finished.
    ''' </summary>
    Public Shared Sub ReloadConfiguration()
        Dim t As New Thread(AddressOf ReloadConfigurationAsync)
        t.Start()
    End Sub
    ''' <summary>
    ''' Merges the table into the cache instead of rebuilding it. Existing entries get new Value and
    ''' ValueN text while ValueXML keeps the cached text, new rows are added, and entries whose rows
    ''' have left the table stay cached. Loaded is not changed. The lock is taken per row, so
    ''' readers may see some entries refreshed and others not yet.
    ''' </summary>
    Public Shared Sub ReloadConfigurationAsync()
        Try
            Using cmd As New SQLCommand()
                Dim R As SqlDataReader = Nothing

                ' Unlike the branch query below, this one does not select BranchID, because every
                ' row it returns is global.
                cmd.CommandText = "SELECT SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N, XML_Configuration  From Z_SYSTEM_GLOBAL_SETTING with (nolock) WHERE SET_ID is not null AND isnull(SET_BranchID,-1) = -1 "
                R = cmd.ExecuteReader()
                While R.Read()
                    ' Locking per row lets getters run between rows instead of waiting for the
                    ' whole read.
                    SyncLock AllPropertiesList
                    If AllPropertiesList.ContainsKey(CLng(R("SET_ID"))) Then
                        With AllPropertiesList(CLng(R("SET_ID")))
                            ' Clearing Modified means a local edit that was not saved is replaced
                            ' by the table value and is no longer picked up by
                            ' SaveAllConfiguration(True).
                            .Modified = False
                            .Value = CStr(R("SET_VALUE"))
                            .ValueN = R("SET_VALUE_N").ToString.Trim
                        End With
                    Else
                        AllPropertiesList.Add(CLng(R("SET_ID")), New StoredValue(CLng(R("SET_ID")), CStr(R("SET_VALUE")), R("SET_VALUE_N").ToString.Trim, R("XML_Configuration").ToString))
                    End If
                    End SyncLock
                End While
                R.Close()

                cmd.CommandText = "SELECT isnull(SET_BranchID,-1) as BranchID, SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N, XML_Configuration  From Z_SYSTEM_GLOBAL_SETTING with (nolock) WHERE SET_ID is not null AND isnull(SET_BranchID,-1) != -1 "
                R = cmd.ExecuteReader()
                While R.Read()
                    ' The same lock also guards AllPropertiesListByBranch, which this block may
                    ' extend.
                    SyncLock AllPropertiesList
                    Dim BranchID As Int32 = CInt(R("BranchID"))
                    Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                    If AllPropertiesListByBranch.ContainsKey(BranchID) Then
                        PropertiesList = AllPropertiesListByBranch(BranchID)
                    Else
                        PropertiesList = New SortedList(Of Long, StoredValue)
                        AllPropertiesListByBranch.Add(BranchID, PropertiesList)
                    End If

                    ' Same merge rule as the global rows: overwrite Value and ValueN and clear
                    ' Modified, or add a new entry.
                    If PropertiesList.ContainsKey(CLng(R("SET_ID"))) Then
                        With PropertiesList(CLng(R("SET_ID")))
                            .Modified = False
                            .Value = CStr(R("SET_VALUE"))
                            .ValueN = R("SET_VALUE_N").ToString.Trim
                        End With
                    Else
                        PropertiesList.Add(CLng(R("SET_ID")), New StoredValue(CLng(R("SET_ID")), CStr(R("SET_VALUE")), R("SET_VALUE_N").ToString.Trim, R("XML_Configuration").ToString))
                    End If
                    End SyncLock
                End While
                R.Close()
            End Using

        Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Serves reads made before the cache is loaded, one query per call. With IDBranch above 0 the
    ''' branch row is tried first and returned if present; otherwise the global row; otherwise a
    ''' StoredValue holding DefaultVal in all three slots. For example, ID 12 in branch 3 gives
    ''' branch 3's row if it exists, else the global row for 12, else the default. Unlike the cache
    ''' loaders, errors are logged and then thrown to the caller.
    ''' </summary>
    Protected Function LoadValueSpecific(ID As Long, DefaultVal As String) As StoredValue
        Try
            Using cmd As New SQLCommand()
                Dim R As SqlDataReader = Nothing


                If IDBranch > 0 Then
                    ' ID and IDBranch are numbers, written into the SQL text as digits.
                    cmd.CommandText = "SELECT SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N,XML_Configuration  From Z_SYSTEM_GLOBAL_SETTING with (nolock) WHERE SET_ID =" & ID & " AND isnull(SET_BranchID,-1) = " & IDBranch
                    R = cmd.ExecuteReader()
                    If R.Read() Then
                        Dim ret As New StoredValue(CLng(R("SET_ID")), CStr(R("SET_VALUE")), R("SET_VALUE_N").ToString.Trim, R("XML_Configuration").ToString)
                        Return ret
                    End If
                    R.Close()
                End If
                ' Reached when there is no branch, or when the branch query returned no row.
                cmd.CommandText = "SELECT SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N,XML_Configuration  From Z_SYSTEM_GLOBAL_SETTING with (nolock) WHERE SET_ID =" & ID & " AND isnull(SET_BranchID,-1) = -1 "
                R = cmd.ExecuteReader()
                If R.Read() Then
                    Dim ret As New StoredValue(CLng(R("SET_ID")), CStr(R("SET_VALUE")), R("SET_VALUE_N").ToString.Trim, R("XML_Configuration").ToString)
                    Return ret
                Else
                    ' The default goes into all three slots because GetValue, GetValueN and
                    ' GetValueXML each read a different slot from this result; the last two pass
                    ' "" as their default.
                    Return New StoredValue(ID, DefaultVal, DefaultVal, DefaultVal)
                End If
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ConfigurationSaved is raised only when SaveAllConfiguration returns without throwing.
    ''' </summary>
    Public Sub SaveConfiguration(ModifiedOnly As Boolean)
        SaveAllConfiguration(ModifiedOnly)
        RaiseEvent ConfigurationSaved()
    End Sub
    ''' <summary>
    ''' Writes the cache back as one upsert statement per entry: every entry, or only those flagged
    ''' Modified when ModifiedOnly is True. The lock is held for the whole save. The statements do
    ''' not run in a transaction, so an error partway leaves the earlier rows written. Modified
    ''' flags are not cleared afterwards.
    ''' </summary>
    Public Shared Sub SaveAllConfiguration(ModifiedOnly As Boolean)
        ' Thrown before the Try, so in this case the Finally below does not run and no
        ' ConfigurationChanged event is posted.
        If Loaded = False Then Throw New Exception("Configuration not loaded! Can't save non-loaded configurations.")
        Try
            Using cmd As New SQLCommand()

                SyncLock AllPropertiesList
                ' Global entries are written with SET_BranchID -1.
                For Each ID As Long In AllPropertiesList.Keys
                    Dim c As Int32 = 0
                    If AllPropertiesList(ID).Modified Or ModifiedOnly = False Then
                        cmd.Parameters.Clear()
                        ' Only Value is passed through Left(250); ValueN and ValueXML are bound
                        ' whole as NText.
                        cmd.AddParameter("@Text", SqlDbType.NVarChar, AllPropertiesList(ID).Value.Left(250))
                        cmd.AddParameter("@TextN", SqlDbType.NText, AllPropertiesList(ID).ValueN)
                        cmd.AddParameter("@TextXML", SqlDbType.NText, AllPropertiesList(ID).ValueXML)
                        ' The existence check and the update both use isnull(SET_BranchID,-1)=-1,
                        ' so a global row stored with a NULL branch is updated in place and not
                        ' inserted a second time.
                        cmd.CommandText = "               IF NOT EXISTS(SELECT * FROM Z_SYSTEM_GLOBAL_SETTING WHERE  SET_ID=" & ID & " AND isnull(SET_BranchID,-1)=-1) " & _
                                  "BEGIN 		" & _
                                  "INSERT INTO Z_SYSTEM_GLOBAL_SETTING (SET_ID,SET_VALUE,SET_VALUE_N,XML_Configuration,SET_BranchID)  		" & _
                                  "SELECT " & ID & ", @Text, @TextN,@TextXML, -1 END ELSE	BEGIN 		" & _
                                  "UPDATE Z_SYSTEM_GLOBAL_SETTING 		" & _
                                  "SET		SET_VALUE = @Text, 				" & _
                                  "SET_VALUE_N = @TextN, 				" & _
                                  "XML_Configuration = @TextXML 		WHERE	SET_ID=" & ID & " AND                " & _
                                  "isnull(SET_BranchID,-1)= -1 END "
                        cmd.ExecuteNonQuery()
                    End If
                Next
                ' Here ID is the branch key, and sub_ID is the setting's SET_ID inside that
                ' branch.
                For Each ID As Int32 In AllPropertiesListByBranch.Keys
                    Dim Sorted As SortedList(Of Long, StoredValue) = AllPropertiesListByBranch(ID)
                    For Each sub_ID As Long In Sorted.Keys
                        Dim c As Int32 = 0
                        If Sorted(sub_ID).Modified Or ModifiedOnly = False Then
                            cmd.Parameters.Clear()
                            cmd.AddParameter("@Text", SqlDbType.NVarChar, Sorted(sub_ID).Value.Left(250))
                            cmd.AddParameter("@TextN", SqlDbType.NText, Sorted(sub_ID).ValueN)
                            cmd.AddParameter("@TextXML", SqlDbType.NText, Sorted(sub_ID).ValueXML)
                            ' Same upsert as above, with the branch number written into both the
                            ' check and the insert.
                            cmd.CommandText = "IF NOT EXISTS(SELECT * FROM Z_SYSTEM_GLOBAL_SETTING WHERE  SET_ID=" & sub_ID & " AND isnull(SET_BranchID,-1)=" & ID & ") " & _
                                              "BEGIN 		" & _
                                              "INSERT INTO Z_SYSTEM_GLOBAL_SETTING (SET_ID,SET_VALUE,SET_VALUE_N,XML_Configuration,SET_BranchID)  		" & _
                                              "SELECT " & sub_ID & ", @Text, @TextN,@TextXML, " & ID & " END ELSE	BEGIN 		" & _
                                              "UPDATE Z_SYSTEM_GLOBAL_SETTING 		" & _
                                              "SET		SET_VALUE = @Text, 				" & _
                                              "SET_VALUE_N = @TextN, 				" & _
                                              "XML_Configuration = @TextXML 		WHERE	SET_ID=" & sub_ID & " AND                " & _
                                              "SET_BranchID=" & ID & " END "
                            cmd.ExecuteNonQuery()
                        End If
                    Next
                Next
                End SyncLock
            End Using
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs whether the loops succeeded or threw, and also when no entry was Modified, so
            ' listeners hear about every save attempt after the Loaded check.
            Beacon.Controler.UIPublic.AddEvent(Events._ConfigurationChanged)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing both lists while Loaded stays True makes every getter return its caller's default,
    ''' with no database fallback. With Permanent, SaveAllConfiguration(True) then walks the now
    ''' empty lists, so it writes no rows; what it adds is the Loaded check and the
    ''' ConfigurationChanged event. The nested lock is the same monitor, which the same thread can
    ''' enter again.
    ''' </summary>
    Public Shared Sub ResetToDefault(Permanent As Boolean)
        SyncLock AllPropertiesList
        AllPropertiesList.Clear()
        AllPropertiesListByBranch.Clear()
        If Permanent Then SaveAllConfiguration(True)
        End SyncLock
    End Sub
    ''' <summary>
    ''' CObj then CInt gives the enum's underlying integer, which is stored like any other integer;
    ''' GetValueEnum reverses it.
    ''' </summary>
    Protected Sub SetValueEnum(Of Enumeration)(ID As Integer, Val As Enumeration)
        SetValueInteger(ID, CInt(CObj(Val)))
    End Sub
    ''' <summary>
    ''' Template for the scalar setters below: in reset mode the entry is removed; otherwise the
    ''' entry in the current scope is updated or created, with the other slots empty, and flagged
    ''' Modified. A branch list is created on first use, so a set in branch scope never changes the
    ''' global entry.
    ''' </summary>
    Protected Sub SetValueInteger(ID As Long, Val As Integer)
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).Value = Val.ToString
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, Val.ToString, "", ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).Value = Val.ToString
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, Val.ToString, "", ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Stored as "1" or "0"; GetValueBoolean treats only a value that converts to 1 as True.
    ''' </summary>
    Protected Sub SetValueBoolean(ID As Long, Val As Boolean)
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).Value = CStr(If(Val, 1, 0))
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, CStr(If(Val, 1, 0)), "", ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).Value = CStr(If(Val, 1, 0))
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, CStr(If(Val, 1, 0)), "", ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Written to Value, which SaveAllConfiguration passes through Left(250); longer text belongs
    ''' in SetValueNString, which uses ValueN.
    ''' </summary>
    Protected Sub SetValueString(ID As Long, Val As String)
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).Value = Val
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, Val, "", ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).Value = Val
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, Val, "", ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Same scope rules as the other setters, but only the ValueN slot is written, so Value and
    ''' ValueXML on an existing entry stay as they are.
    ''' </summary>
    Protected Sub SetValueNString(ID As Long, Val As String)
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).ValueN = Val
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, "", Val, ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).ValueN = Val
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, "", Val, ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Only the ValueXML slot is written; ReloadConfigurationAsync does not refresh this slot on
    ''' existing entries.
    ''' </summary>
    Protected Sub SetValueXML(ID As Long, Val As String)
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).ValueXML = Val
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, "", "", Val))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).ValueXML = Val
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, "", "", Val))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    Protected Sub SetValueDouble(ID As Long, Val As Double)
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).Value = Val.ToString
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, Val.ToString, "", ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).Value = Val.ToString
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, Val.ToString, "", ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' DateTime here is the ElvaLia Culture type brought in by the alias import. The object is
    ''' turned into a Date and formatted with SQLPattern, and GetValueDate parses it back with
    ''' SQLPatterns.
    ''' </summary>
    Protected Sub SetValueDate(ID As Long, Val As [Object])
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else

            If IDBranch = -1 Then
                Dim valtemp As Date = DateTime.ToDate(Val)
                Dim ValStr As String = valtemp.ToString(SQLClient.Utils.DateTime.SQLPattern)
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).Value = ValStr
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, ValStr, "", ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                Dim valtemp As Date = DateTime.ToDate(Val)
                Dim ValStr As String = valtemp.ToString(SQLClient.Utils.DateTime.SQLPattern)
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).Value = ValStr
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, ValStr, "", ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Non-empty items are joined with "##||##" and stored in ValueN; for example {"a", "", "b"}
    ''' becomes "a##||##b". Items must not contain the separator, or they come back split in two
    ''' from GetValueStringList.
    ''' </summary>
    Protected Sub SetValueStringList(ID As Long, Value As List(Of String))
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            Dim S As String = ""
            For Each P As String In Value
                If P.Length > 0 Then
                    If S.Length = 0 Then
                        S &= P
                    Else
                        S &= "##||##" & P
                    End If
                End If
            Next
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).ValueN = S
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, "", S, ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).ValueN = S
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, "", S, ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Each language is stored as its integer value through SetValueIntegerList, so reset mode and
    ''' scope rules apply as there.
    ''' </summary>
    Protected Sub SetValueLanguageList(ID As Long, Value As List(Of Languages))
        Dim LangList As New List(Of Int32)
        For Each lang As Languages In Value
            LangList.Add(lang)
        Next

        SetValueIntegerList(ID, LangList)
    End Sub
    ''' <summary>
    ''' Each currency is stored as its integer value; GetValueCurrencyList later keeps only values
    ''' above 0.
    ''' </summary>
    Protected Sub SetValueCurrencyList(ID As Long, Value As List(Of Currencies))
        Dim CurList As New List(Of Int32)
        For Each cur As Currencies In Value
            CurList.Add(cur)
        Next

        SetValueIntegerList(ID, CurList)
    End Sub
    ''' <summary>
    ''' Generic form of the two wrappers above: CObj then CInt takes each enum's underlying integer.
    ''' </summary>
    Protected Sub SetValueEnumList(Of Enumeration)(ID As Integer, Value As List(Of Enumeration))
        Dim IList As New List(Of Int32)
        For Each e As Enumeration In Value
            IList.Add(CInt(CObj(e)))
        Next

        SetValueIntegerList(ID, IList)
    End Sub
    ''' <summary>
    ''' Integers are joined with "|" into ValueN; {3, 7, 12} becomes "3|7|12", and an empty list
    ''' stores "", which reads back as an empty list.
    ''' </summary>
    Protected Sub SetValueIntegerList(ID As Long, Value As List(Of Int32))

        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            Dim S As String = ""
            For Each P As Int32 In Value
                If S.Length = 0 Then
                    S &= P
                Else
                    S &= "|" & P
                End If
            Next
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).ValueN = S
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, "", S, ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).ValueN = S
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, "", S, ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock

    End Sub
    ''' <summary>
    ''' Each pair becomes "&lt;language number&gt;{#&amp;#}&lt;text&gt;{#|#}", in key order and with
    ''' a trailing record separator; {1: "Yes", 2: "Ja"} becomes
    ''' "1{#&amp;#}Yes{#|#}2{#&amp;#}Ja{#|#}". An empty list stores "".
    ''' </summary>
    Protected Sub SetValueLocalizedString(ID As Long, Value As SortedList(Of Languages, String))
        SyncLock AllPropertiesList
        If ResetPropertyMode Then
            ResetProperty(ID)
        Else
            Dim S As String = ""
            For Each Lang As Languages In Value.Keys
                S &= CInt(Lang) & "{#&#}" & Value(Lang) & "{#|#}"

            Next
            If IDBranch = -1 Then
                If AllPropertiesList.ContainsKey(ID) Then
                    AllPropertiesList(ID).ValueN = S
                Else
                    AllPropertiesList.Add(ID, New StoredValue(ID, "", S, ""))
                End If
                AllPropertiesList(ID).Modified = True
            Else
                Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
                If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                    PropertiesList = AllPropertiesListByBranch(IDBranch)
                Else
                    PropertiesList = New SortedList(Of Long, StoredValue)
                    AllPropertiesListByBranch.Add(IDBranch, PropertiesList)
                End If
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList(ID).ValueN = S
                Else
                    PropertiesList.Add(ID, New StoredValue(ID, "", S, ""))
                End If
                PropertiesList(ID).Modified = True
            End If
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Removes the entry only from the current scope, so in branch scope the global value shows
    ''' through afterwards. The removal affects only the cache: SaveAllConfiguration writes only
    ''' entries still in the lists and issues no DELETE, so the table row remains and comes back on
    ''' the next load.
    ''' </summary>
    Protected Sub ResetProperty(ID As Long)
        SyncLock AllPropertiesList
        If IDBranch = -1 Then
            If AllPropertiesList.ContainsKey(ID) Then
                AllPropertiesList.Remove(ID)
            End If
        Else
            If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                Dim PropertiesList As SortedList(Of Long, StoredValue) = AllPropertiesListByBranch(IDBranch)
                If PropertiesList.ContainsKey(ID) Then
                    PropertiesList.Remove(ID)
                End If
            End If
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' -10000 serves as the "not set" marker passed to GetValueInteger; a stored value of exactly
    ''' -10000 therefore also returns DefaultVal.
    ''' </summary>
    Protected Function GetValueEnum(Of Enumeration)(ID As Long, DefaultVal As Enumeration) As Enumeration
        Dim iRet As Object = GetValueInteger(ID, -10000)
        If CInt(iRet) = -10000 Then
            Return DefaultVal
        Else
            Return CType(iRet, Enumeration)
        End If
    End Function
    ''' <summary>
    ''' GetValue returns either the stored text or the default; both are turned into text and
    ''' converted with ToInt32.
    ''' </summary>
    Protected Function GetValueInteger(ID As Long, DefaultVal As Int32) As Int32
        Return GetValue(ID, DefaultVal).ToString.ToInt32
    End Function
    ''' <summary>
    ''' Reads straight from the file table, not the cache. Branch rows (IDBranch above 0) are read
    ''' first and marked as not inherited; then global rows are added for any language the branch
    ''' did not supply. For example, branch rows for language 1 and global rows for 1 and 2 give the
    ''' branch's language-1 item plus the global language-2 item. On an error the File built so far,
    ''' possibly empty, is still returned.
    ''' </summary>
    Protected Friend Shared Function GetValueFile(ID As Long, IDBranch As Int32) As File
        Dim File As New File(CInt(ID))
        Try
            Using cmd As New SQLCommand()
                Dim R As SqlDataReader = Nothing
                Dim f As FileItem
                If IDBranch > 0 Then
                    cmd.CommandText = vbCrLf & "SELECT	ConfigBranch.IDLang as IDLang, "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.DateInsert as DateInsert,  "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.FileName as FileName,  "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.FileExt as FileExt,  "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.FileSize as FileSize,  "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.FileDesc as FileDesc,  "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.FileData as FileData  "
                    cmd.CommandText += vbCrLf & "FROM    Z_SYSTEM_GLOBAL_Setting_Files ConfigBranch with (nolock) WHERE SET_ID=" & ID & " AND IDBranch=" & IDBranch & "  "
                    R = cmd.ExecuteReader()
                    While R.Read
                        f = New FileItem(File, CType(CInt(R("IDLang")), Languages), CDate(R("DateInsert")), CStr(R("FileName")), CStr(R("FileExt")), CLng(R("FileSize")), CStr(R("FileDesc")), CType(R("FileData"), Byte()), False)
                        File.FileItems.Add(f)
                    End While
                    R.Close()
                End If
                cmd.CommandText = vbCrLf & "SELECT	ConfigGlobal.IDLang as IDLang, "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.DateInsert as DateInsert,  "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.FileName as FileName,  "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.FileExt as FileExt,  "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.FileSize as FileSize,  "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.FileDesc as FileDesc,  "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.FileData as FileData  "
                cmd.CommandText += vbCrLf & "FROM    Z_SYSTEM_GLOBAL_Setting_Files ConfigGlobal with (nolock) WHERE SET_ID=" & ID & " AND IDBranch=-1  "
                R = cmd.ExecuteReader()
                While R.Read
                    ' A language already present jumps to Jump, which skips the add and goes on to
                    ' the next global row.
                    For Each fa As FileItem In File.FileItems
                        If fa.Lang = R("IDLang").ToString.ToInt32 Then GoTo Jump
                    Next
                    ' Global items are flagged Inherited only when a branch was requested, so
                    ' SetValueFile, which stores only items that are not inherited, does not copy
                    ' global files into the branch's rows.
                    f = New FileItem(File, CType(CInt(R("IDLang")), Languages), CDate(R("DateInsert")), CStr(R("FileName")), CStr(R("FileExt")), CLng(R("FileSize")), CStr(R("FileDesc")), CType(R("FileData"), Byte()), If(IDBranch > 0, True, False))
                    File.FileItems.Add(f)
Jump:
                End While
                R.Close()


            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return File
    End Function
    ''' <summary>
    ''' Replaces every stored item for this SET_ID and branch: all rows are deleted, then only the
    ''' non-inherited items are inserted. Passing Nothing just deletes them. Deletes and inserts are
    ''' separate statements, so a failed insert leaves the earlier deletes in place; the error is
    ''' logged and rethrown.
    ''' </summary>
    Public Shared Sub SetValueFile(ID As Long, File As File, IDBranch As Int32)
        Try
            Using cmd As New SQLCommand()
                ' Every row for this SET_ID and branch is removed first, including languages the
                ' new File no longer holds.
                cmd.CommandText = "DELETE Z_SYSTEM_GLOBAL_Setting_Files WHERE SET_ID=" & ID & " AND IDBranch=" & IDBranch
                cmd.ExecuteNonQuery()
                If File IsNot Nothing Then
                    ' The parameters are created once and get new values for each item; the
                    ' numeric columns and the date are written into the SQL text instead.
                    cmd.Parameters.Add("@File", SqlDbType.Image)
                    cmd.Parameters.Add("@FileName", SqlDbType.NVarChar)
                    cmd.Parameters.Add("@FileExt", SqlDbType.NVarChar)
                    cmd.Parameters.Add("@FileDesc", SqlDbType.NVarChar)
                    For Each f As FileItem In File.FileItems
                        If f.Inherited = False Then
                            cmd.Parameters("@File").Value = f.File
                            cmd.Parameters("@FileName").Value = If(f.FileName, "")
                            cmd.Parameters("@FileExt").Value = If(f.FileExt, "")
                            cmd.Parameters("@FileDesc").Value = If(f.FileDesc, "")

                            ' SET_ID comes from f.Owner.ID, while the delete above used the ID
                            ' argument.
                            cmd.CommandText = "INSERT INTO    Z_SYSTEM_GLOBAL_Setting_Files " _
                                               & "             ( " _
                                               & "              SET_ID,  " _
                                               & "             IDLang, " _
                                               & "             IDBranch, " _
                                               & "             DateInsert, " _
                                               & "             FileName, " _
                                               & "             FileExt, " _
                                               & "            FileSize, " _
                                               & "            FileDesc, " _
                                               & "            FileData  " _
                                               & "             ) " _
                                               & "SELECT       " _
                                               & " " & f.Owner.ID & ", " _
                                               & " " & CInt(f.Lang) & ", " _
                                               & " " & IDBranch & ", " _
                                               & " " & Utils.DateTime.ToSQLDate(f.DateInsert) & ", " _
                                               & " @FileName, " _
                                               & " @FileExt, " _
                                               & " " & f.FileSize & ", " _
                                               & " @FileDesc, " _
                                               & " @File  " _
                                                & "             "
                            cmd.ExecuteNonQuery()


                        End If
                    Next
                End If
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same merge as GetValueFile, applied to the HTML table: branch items first, then global items
    ''' for the languages still missing, flagged Inherited only when a branch was requested. Errors
    ''' are logged and the page built so far is returned.
    ''' </summary>
    Protected Friend Shared Function GetValueHTML(ID As Long, IDBranch As Int32) As HTMLPage
        Dim File As New HTMLPage(ID)
        Try
            Using cmd As New SQLCommand()
                Dim R As SqlDataReader = Nothing
                Dim f As HTMLPageItem
                If IDBranch > 0 Then
                    cmd.CommandText = vbCrLf & "SELECT	ConfigBranch.IDLang as IDLang, "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.DateInsert as DateInsert,  "
                    cmd.CommandText += vbCrLf & "        ConfigBranch.Content as Content  "
                    cmd.CommandText += vbCrLf & "FROM    Z_SYSTEM_GLOBAL_Setting_HTML ConfigBranch with (nolock) WHERE SET_ID=" & ID & " AND IDBranch=" & IDBranch & "  "
                    R = cmd.ExecuteReader()
                    While R.Read
                        f = New HTMLPageItem(File, CType(CInt(R("IDLang")), Languages), CDate(R("DateInsert")), CStr(R("Content")), False)
                        File.Items.Add(f)
                    End While
                    R.Close()
                End If
                cmd.CommandText = vbCrLf & "SELECT	ConfigGlobal.IDLang as IDLang, "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.DateInsert as DateInsert,  "
                cmd.CommandText += vbCrLf & "        ConfigGlobal.Content as Content  "
                cmd.CommandText += vbCrLf & "FROM    Z_SYSTEM_GLOBAL_Setting_HTML ConfigGlobal with (nolock) WHERE SET_ID=" & ID & " AND IDBranch=-1  "
                R = cmd.ExecuteReader()
                While R.Read
                    For Each fa As HTMLPageItem In File.Items
                        If fa.Lang = R("IDLang").ToString.ToInt32 Then GoTo Jump
                    Next
                    f = New HTMLPageItem(File, CType(CInt(R("IDLang")), Languages), CDate(R("DateInsert")), CStr(R("Content")), If(IDBranch > 0, True, False))
                    File.Items.Add(f)
Jump:
                End While
                R.Close()


            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return File
    End Function
    ''' <summary>
    ''' Delete-then-insert like SetValueFile: rows for this SET_ID and branch are deleted, then each
    ''' item that is not inherited is inserted with its content bound as NText. A failure after the
    ''' delete leaves the earlier statements applied; it is logged and thrown again.
    ''' </summary>
    Public Shared Sub SetValueHTML(ID As Long, Page As HTMLPage, IDBranch As Int32)
        Try
            Using cmd As New SQLCommand()
                cmd.CommandText = "DELETE Z_SYSTEM_GLOBAL_Setting_HTML WHERE SET_ID=" & ID & " And IDBranch=" & IDBranch
                cmd.ExecuteNonQuery()
                If Page IsNot Nothing Then
                    cmd.Parameters.Add("@File", SqlDbType.NText)
                    For Each f As HTMLPageItem In Page.Items
                        If f.Inherited = False Then
                            cmd.Parameters("@File").Value = f.Content

                            cmd.CommandText = "INSERT INTO    Z_SYSTEM_GLOBAL_Setting_HTML " _
                                               & "             ( " _
                                               & "              SET_ID,  " _
                                               & "             IDBranch, " _
                                               & "             IDLang, " _
                                               & "             DateInsert, " _
                                               & "             Content  " _
                                               & "             ) " _
                                               & "SELECT       " _
                                               & " " & f.Owner.ID & ", " _
                                               & " " & IDBranch & ", " _
                                               & " " & CInt(f.Lang) & ", " _
                                               & " " & Utils.DateTime.ToSQLDate(f.DateInsert) & ", " _
                                               & " @File  " _
                                                & "             "
                            cmd.ExecuteNonQuery()


                        End If
                    Next
                End If
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The default is mapped to 1 or 0 so that a missing entry goes through the same conversion;
    ''' any stored text whose ToInt32 is not 1 gives False.
    ''' </summary>
    Protected Function GetValueBoolean(ID As Long, Optional DefaultVal As Boolean = False) As Boolean
        Return If(GetValue(ID, If(DefaultVal, 1, 0)).ToString.ToInt32 = 1, True, False)
    End Function

    ''' <summary>
    ''' Reads the Value slot, so it returns text written by SetValueString, cut to 250 characters
    ''' once saved and reloaded.
    ''' </summary>
    Protected Function GetValueString(ID As Long, Optional DefaultVal As String = "") As String
        Return CStr(GetValue(ID, DefaultVal))
    End Function
    ''' <summary>
    ''' An empty ValueN counts as not set, so a value deliberately stored as "" comes back as
    ''' DefaultVal.
    ''' </summary>
    Protected Function GetValueNString(ID As Long, Optional DefaultVal As String = "") As String
        Dim S As String = CStr(GetValueN(ID))
        Return If(String.IsNullOrEmpty(S), DefaultVal, S)
    End Function
    Protected Function GetValueDouble(ID As Long, Optional DefaultVal As Double = 0) As Double
        Return Utils.Numeric.ToDouble(GetValue(ID, DefaultVal))
    End Function

    ''' <summary>
    ''' DefaultVal is both the fallback for a missing entry and the fallback for text that will not
    ''' parse with the SQL date patterns.
    ''' </summary>
    Protected Function GetValueDate(ID As Long, Optional DefaultVal As [Object] = Nothing) As [Object]
        Return DateTime.ToDate(GetValue(ID, DefaultVal), DefaultVal, SQLClient.Utils.DateTime.SQLPatterns)
    End Function


    ''' <summary>
    ''' Splits on "##||##", drops empty parts, and removes every CR and LF character from each item,
    ''' since LF, CRLF and CR are all replaced with "".
    ''' </summary>
    Protected Function GetValueStringList(ID As Long) As List(Of String)
        Dim retval As New List(Of String)
        For Each f As String In TypeExtensions.NxSplit(GetValueN(ID).ToString, "##||##")
            If f.Length > 0 Then
                retval.Add(f.Replace(vbLf, "").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbCr, "").Replace(vbLf, ""))
            End If
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Each integer from GetValueIntegerList is cast to the enum type, so values outside the enum's
    ''' defined members pass through unchanged.
    ''' </summary>
    Protected Function GetValueEnumList(Of Enumeration)(ID As Long) As List(Of Enumeration)
        Dim retval As New List(Of Enumeration)
        For Each f As Object In GetValueIntegerList(ID)
            retval.Add(DirectCast(f, Enumeration))
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Blank parts are skipped, so "" gives an empty list and "3||7" gives {3, 7}.
    ''' </summary>
    Protected Function GetValueIntegerList(ID As Long) As List(Of Int32)
        Dim RetVal As New List(Of Int32)
        For Each f As String In TypeExtensions.NxSplit(GetValueN(ID).ToString, "|")
            If f.Trim.Length > 0 Then
                RetVal.Add(f.ToString.ToInt32)
            End If
        Next
        Return RetVal
    End Function
    ''' <summary>
    ''' Keeps the first occurrence of each language in stored order, so "2|1|2" gives {2, 1}. Parts
    ''' are converted without the blank check that GetValueIntegerList makes.
    ''' </summary>
    Protected Function GetValueLanguageList(ID As Long) As List(Of Languages)
        Dim RetVal As New List(Of Languages)
        For Each f As String In TypeExtensions.NxSplit(GetValueN(ID).ToString, "|")
            If RetVal.Contains(CType(f.ToString.ToInt32, Languages)) = False Then
                RetVal.Add(CType(f.ToString.ToInt32, Languages))
            End If
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Keeps only parts that convert to a value above 0, so a 0 and anything converting to 0 or
    ''' less are dropped; duplicates are kept.
    ''' </summary>
    Protected Function GetValueCurrencyList(ID As Long) As List(Of Currencies)
        Dim RetVal As New List(Of Currencies)
        For Each f As String In TypeExtensions.NxSplit(GetValueN(ID).ToString, "|")
            If f.ToString().ToInt32() > 0 Then
                RetVal.Add(CType(f.ToString.ToInt32, Currencies))
            End If
        Next
        Return RetVal
    End Function
    ''' <summary>
    ''' Parses the format written by SetValueLocalizedString: "1{#&amp;#}Yes{#|#}2{#&amp;#}Ja{#|#}"
    ''' gives {1: "Yes", 2: "Ja"}. Text without the record separator gives an empty list, and a
    ''' record without "{#&amp;#}" is skipped. Only the piece after the first "{#&amp;#}" is taken
    ''' as the text. A language that appears twice makes SortedList.Add throw.
    ''' </summary>
    Protected Function GetValueLocalizedString(ID As Integer) As SortedList(Of Languages, String)
        Dim S As String = GetValueN(ID)
        Dim RetVal As New SortedList(Of Languages, String)

        If S.Contains("{#|#}") Then
            For Each F As String In TypeExtensions.NxSplit(S, "{#|#}")
                If F.Contains("{#&#}") Then
                    Dim L As Languages = CType(TypeExtensions.NxSplit(F, "{#&#}")(0), Languages)
                    Dim T As String = TypeExtensions.NxSplit(F, "{#&#}")(1)
                    RetVal.Add(L, T)
                End If
            Next
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Before loading, each call queries the database through LoadValueSpecific. After loading, a
    ''' global scope reads only the global list, while a branch scope tries the branch entry, then
    ''' the global entry, then DefaultVal. For example, with ID 40 stored globally as "5" and for
    ''' branch 2 as "8", branch 2 reads "8", branch 3 reads "5", and an ID stored nowhere returns
    ''' DefaultVal.
    ''' </summary>
    Protected Function GetValue(ID As Long, DefaultVal As [Object]) As [Object]


        If Loaded = False Then
            ' The default is passed on as text because LoadValueSpecific puts it into string
            ' slots.
            Return LoadValueSpecific(ID, CStr(DefaultVal)).Value
        End If

        SyncLock AllPropertiesList
        ' Returning from inside SyncLock releases the lock, so each branch below can return
        ' directly.
        If IDBranch = -1 Then
            If AllPropertiesList.ContainsKey(ID) Then
                Return AllPropertiesList(ID).Value
            Else
                Return DefaultVal
            End If

        Else
            Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
            If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                PropertiesList = AllPropertiesListByBranch(IDBranch)
            End If
            If PropertiesList IsNot Nothing Then
                If PropertiesList.ContainsKey(ID) Then
                    Return PropertiesList(ID).Value
                End If
            End If
            If AllPropertiesList.ContainsKey(ID) Then
                Return AllPropertiesList(ID).Value
            Else
                Return DefaultVal
            End If
        End If
        End SyncLock
    End Function
    ''' <summary>
    ''' Same lookup order as GetValue, on the ValueN slot, with "" as the fallback; callers apply
    ''' their own defaults or parsing to the text.
    ''' </summary>
    Protected Function GetValueN(ID As Long) As [Object]

        If Loaded = False Then
            Return LoadValueSpecific(ID, "").ValueN
        End If
        SyncLock AllPropertiesList
        If IDBranch = -1 Then
            If AllPropertiesList.ContainsKey(ID) Then
                Return AllPropertiesList(ID).ValueN
            Else
                Return ""
            End If

        Else
            Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
            If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                PropertiesList = AllPropertiesListByBranch(IDBranch)
            End If
            If PropertiesList IsNot Nothing Then
                If PropertiesList.ContainsKey(ID) Then
                    Return PropertiesList(ID).ValueN
                End If
            End If
            If AllPropertiesList.ContainsKey(ID) Then
                Return AllPropertiesList(ID).ValueN
            Else
                Return ""
            End If
        End If
        End SyncLock
    End Function
    ''' <summary>
    ''' Same lookup order again, on the ValueXML slot; a missing entry gives "".
    ''' </summary>
    Protected Function GetValueXML(ID As Long) As String

        If Loaded = False Then
            Return LoadValueSpecific(ID, "").ValueXML
        End If
        SyncLock AllPropertiesList
        If IDBranch = -1 Then
            If AllPropertiesList.ContainsKey(ID) Then
                Return AllPropertiesList(ID).ValueXML
            Else
                Return ""
            End If

        Else
            Dim PropertiesList As SortedList(Of Long, StoredValue) = Nothing
            If AllPropertiesListByBranch.ContainsKey(IDBranch) Then
                PropertiesList = AllPropertiesListByBranch(IDBranch)
            End If
            If PropertiesList IsNot Nothing Then
                If PropertiesList.ContainsKey(ID) Then
                    Return PropertiesList(ID).ValueXML
                End If
            End If
            If AllPropertiesList.ContainsKey(ID) Then
                Return AllPropertiesList(ID).ValueXML
            Else
                Return ""
            End If
        End If
        End SyncLock
    End Function
#End Region


End Class
End Namespace
