' Keeps per-user settings from the GLOBAL_Setting_User table in one process-wide cache that every
' instance shares. The cache is keyed first by user ID and then by setting ID, and one lock guards
' it. A subclass reads and writes through typed getters and setters, which always address the
' entry of the instance's IDUser. Scalars are kept as text in Value, and lists and localized text
' are encoded into ValueN. LoadAllConfiguration has to succeed before SaveAllConfiguration will
' run; until then, each getter queries the table directly. Setters mark entries Modified, so a
' save can write back only the changed entries.
Imports System
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Threading
Imports System.Collections.Generic
Imports System.Collections

Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Plugins

Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing


Imports Ixleza.Core.Plugin
Imports Ixleza.Core.Common
Imports Ixleza.Core.Domain
Imports Ixleza.Core.Systems
Imports Ixleza.Core.Data
Imports Ixleza.Core.Data.TecDOC
Imports Ixleza.Base
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Drawing
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Ixleza.ElvaLia.WinForms
Imports Newtonsoft.Json

Namespace Config
Public MustInherit Class ConfigurationRepositoryUser
    Inherits ConfigurationBase

    ''' <summary>
    ''' Raised only by the instance LoadConfiguration and SaveConfiguration wrappers; the shared
    ''' load, reload and save methods never raise them.
    ''' </summary>
    Protected Delegate Sub ConfigurationLoadedEventHandler()
    Protected Shadows Event ConfigurationLoaded As ConfigurationLoadedEventHandler
    Protected Delegate Sub ConfigurationSavedEventHandler()
    Protected Shadows Event ConfigurationSaved As ConfigurationSavedEventHandler

#Region "Variables"

    ''' <summary>
    ''' While True, every SetValue method removes the setting from the cache through ResetProperty
    ''' instead of storing the given value, so a later getter returns its default.
    ''' </summary>
    <InternalProperty()> <Browsable(False)>
    Public Property ResetPropertyMode As Boolean = False

    ''' <summary>
    ''' Selects which user's dictionary all getters and setters of this instance read and write; -1
    ''' until a caller assigns a user.
    ''' </summary>
    Private iIDUser As Integer = -1
    <InternalProperty()> <Browsable(False)>
    Public Property IDUser As Integer
        Get
            Return iIDUser
        End Get
        Set(value As Integer)
            iIDUser = value
        End Set
    End Property


#End Region


#Region "Load Methods"

    ''' <summary>
    ''' Runs the shared load for all users, then notifies subclasses through ConfigurationLoaded.
    ''' </summary>
    Public Shadows Sub LoadConfiguration()
        LoadAllConfiguration()
        RaiseEvent ConfigurationLoaded()
    End Sub

    ''' <summary>
    ''' User ID maps to a list of setting ID to StoredValue. It is Shared, so all instances and all
    ''' users share one cache, and every access takes CacheLock.
    ''' </summary>
    Private Shared AllUsersPropertiesList As New SortedList(Of Integer, SortedList(Of Long, StoredValue))
    Private Shared ReadOnly CacheLock As New Object
    ''' <summary>
    ''' While False, GetValue and GetValueN bypass the cache and query the table per call, and
    ''' SaveAllConfiguration refuses to run.
    ''' </summary>
    Protected Shared Loaded As Boolean = False
    Public Shared Sub LoadAllConfiguration()
        SyncLock CacheLock
        Try
            Using cmd As SQLCommand = New SQLCommand
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                ' Loaded is cleared and the cache emptied inside the lock, so no reader sees a
                ' half-filled cache marked as loaded.
                Loaded = False
                AllUsersPropertiesList.Clear()
                cmd.CommandText = "SELECT SET_ID, SET_IDUser, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N  From GLOBAL_Setting_User with (nolock) WHERE SET_ID is not null AND SET_IDUser is not null "
                reader = cmd.ExecuteReader()
                Do While reader.Read
                    Dim UserID As Integer = reader.Item("SET_IDUser")
                    Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
                    If AllUsersPropertiesList.ContainsKey(UserID) Then
                        UserDictionary = AllUsersPropertiesList(UserID)
                    Else
                        UserDictionary = New SortedList(Of Long, StoredValue)
                        AllUsersPropertiesList.Add(UserID, UserDictionary)
                    End If
                    ' If two rows carry the same setting ID for a user, the first row read is kept
                    ' and later ones are ignored.
                    If Not UserDictionary.ContainsKey(reader.Item("SET_ID")) Then
                        UserDictionary.Add(reader.Item("SET_ID"), New StoredValue(reader.Item("SET_ID"), reader.Item("SET_IDUser"), reader.Item("SET_VALUE"), reader.Item("SET_VALUE_N").ToString.Trim()))
                    End If
                Loop
                reader.Close()
                ' Set only after the whole result set is read. If the query fails, the error is
                ' logged and Loaded stays False, so getters go on querying each value
                ' directly.
                Loaded = True
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, MethodBase.GetCurrentMethod())
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns at once; the refresh runs on a new thread and any failure there is only logged.
    ''' </summary>
    Public Shared Sub ReloadConfiguration()
        Dim thrLoadSync As New System.Threading.Thread(AddressOf ReloadConfigurationAsync)
        thrLoadSync.Start()
    End Sub

    ''' <summary>
    ''' Merges database rows into the existing cache without clearing it first. Cached entries with
    ''' no matching row stay in place, and Loaded is left as it was.
    ''' </summary>
    Public Shared Sub ReloadConfigurationAsync()
        Try
            Using cmd As SQLCommand = New SQLCommand
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = "SELECT SET_ID, SET_IDUser, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N  From GLOBAL_Setting_User with (nolock) WHERE SET_ID is not null AND SET_IDUser is not null "
                reader = cmd.ExecuteReader()
                Do While reader.Read
                    ' The lock is taken once per row rather than for the whole result set, so
                    ' getters on other threads can run between rows and see a partly refreshed
                    ' cache.
                    SyncLock CacheLock
                    Dim UserID As Integer = reader.Item("SET_IDUser")
                    Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
                    If AllUsersPropertiesList.ContainsKey(UserID) Then
                        UserDictionary = AllUsersPropertiesList(UserID)
                    Else
                        UserDictionary = New SortedList(Of Long, StoredValue)
                        AllUsersPropertiesList.Add(UserID, UserDictionary)
                    End If
                    ' An entry already cached is overwritten from the database and its Modified
                    ' flag cleared, so an edit not yet saved is replaced by the stored value.
                    If UserDictionary.ContainsKey(reader.Item("SET_ID")) Then
                        With UserDictionary.Item(reader.Item("SET_ID"))
                            .Modified = False
                            .Value = reader.Item("SET_VALUE")
                            .ValueN = reader.Item("SET_VALUE_N").ToString.Trim()
                        End With
                    Else
                        UserDictionary.Add(reader.Item("SET_ID"), New StoredValue(reader.Item("SET_ID"), reader.Item("SET_IDUser"), reader.Item("SET_VALUE"), reader.Item("SET_VALUE_N").ToString.Trim()))
                    End If
                    End SyncLock
                Loop
                reader.Close()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Reads one setting of IDUser straight from the table. When the server is offline or no row
    ''' matches, it returns a StoredValue with DefaultVal in both Value and ValueN. Errors are
    ''' logged and then thrown on.
    ''' </summary>
    Protected Function LoadValueSpecific(ID As Long, DefaultVal As String) As StoredValue
        Try
            If SQLServer.OnLine Then
                Using cmd As SQLCommand = New SQLCommand
                    Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    cmd.CommandText = "SELECT SET_ID, isnull(SET_VALUE,'') as SET_VALUE, SET_IDUser , SET_VALUE_N  From GLOBAL_Setting_User with (nolock) WHERE SET_ID =" & ID & " AND SET_IDUser = " & IDUser
                    reader = cmd.ExecuteReader()
                    If reader.Read Then
                        Return New StoredValue(reader.Item("SET_ID"), reader.Item("SET_IDUser"), reader.Item("SET_VALUE"), reader.Item("SET_VALUE_N").ToString.Trim())
                    Else
                        Return New StoredValue(ID, IDUser, DefaultVal, DefaultVal)
                    End If
                End Using
            Else
                Return New StoredValue(ID, IDUser, DefaultVal, DefaultVal)
            End If
        Catch ex As Exception
            Logger.LogEx(ex, MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Function

#End Region

#Region "Save Methods"

    ''' <summary>
    ''' Writes through the shared save, then raises ConfigurationSaved. An exception from the save
    ''' stops the event from being raised.
    ''' </summary>
    Public Shadows Sub SaveConfiguration(ModifiedOnly As Boolean)
        SaveAllConfiguration(ModifiedOnly)
        RaiseEvent ConfigurationSaved()
    End Sub

    Public Shared Sub SaveAllConfiguration(ModifiedOnly As Boolean)
        SyncLock CacheLock
        ' This check runs before the Try, so a refused save does not reach the Finally and posts
        ' no UserSettingChanged event.
        If Not Loaded Then Throw New Exception("Configuration not loaded! Can't save non-loaded configurations.")
        Try
            Using cmd As SQLCommand = New SQLCommand()
                For Each UserID In AllUsersPropertiesList.Keys
                    Dim UserDictionary As SortedList(Of Long, StoredValue) = AllUsersPropertiesList(UserID)
                    For Each ID In UserDictionary.Keys
                        Dim count As Integer = 0
                        ' With ModifiedOnly False, every cached entry of every user is written,
                        ' not just the changed ones.
                        If UserDictionary.Item(ID).Modified = True Or ModifiedOnly = False Then
                            cmd.Parameters.Clear()
                            ' Value passes through Left(250) before binding, while ValueN is sent
                            ' in full as NText.
                            cmd.AddParameter("@Text", SqlDbType.NVarChar, UserDictionary.Item(ID).Value.Left(250))
                            cmd.AddParameter("@TextN", SqlDbType.NText, UserDictionary.Item(ID).ValueN)
                            ' Works as an upsert: inserts the row when none exists for this
                            ' setting and user pair, otherwise updates both value columns.
                            cmd.CommandText = "IF NOT EXISTS(SELECT * FROM GLOBAL_Setting_User WHERE  SET_ID=" & ID & " AND SET_IDUser=" & UserID & ") BEGIN " &
                                vbTab & vbTab & "INSERT INTO GLOBAL_Setting_User (SET_ID, SET_IDUser, SET_VALUE,SET_VALUE_N)  " &
                                vbTab & vbTab & "SELECT " & ID & "," & UserID & ", @Text, @TextN  END ELSE" &
                                vbTab & "BEGIN " &
                                vbTab & vbTab & "UPDATE GLOBAL_Setting_User " &
                                vbTab & vbTab & "SET" & vbTab & vbTab & "SET_VALUE = @Text, " &
                                vbTab & vbTab & vbTab & vbTab & "SET_VALUE_N = @TextN " &
                                vbTab & vbTab & "WHERE" & vbTab & "SET_ID=" & ID & " AND                SET_IDUser=" & UserID & " END "
                            cmd.ExecuteNonQuery(3)
                        End If
                    Next
                Next
            End Using
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs after a save that started, whether it succeeded or failed, so listeners get
            ' UserSettingChanged in both cases.
            Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate.UserSettingChanged)
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Clearing drops the cached values of every user, not only IDUser. Getters then return their
    ''' defaults until the next load. Saving the emptied cache would write nothing, so Permanent
    ''' deletes the stored rows of every user as well.
    ''' </summary>
    Public Shared Sub ResetToDefault(Permanent As Boolean)
        ' Loaded is not changed here. The cache stays marked as loaded, so getters answer from the
        ' now-empty cache.
        SyncLock CacheLock
        AllUsersPropertiesList.Clear()
        End SyncLock
        If Permanent Then
            Using cmd As SQLCommand = New SQLCommand("DELETE FROM GLOBAL_Setting_User")
                cmd.ExecuteNonQuery(3)
            End Using
            Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate.UserSettingChanged)
        End If
    End Sub

    ''' <summary>
    ''' Like every setter, this creates the user's dictionary on first use and marks the entry
    ''' Modified. A setting not cached before is added with an empty ValueN.
    ''' </summary>
    Protected Sub SetValueInteger(ID As Long, Val As Integer)
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ' ResetProperty takes CacheLock again while it is already held. Monitor locks are
            ' re-entrant for the same thread, so this does not block.
            ResetProperty(ID)
            Exit Sub
        End If
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing

        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).Value = Val.ToString
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, Val.ToString, ""))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    Protected Sub SetValueBoolean(ID As Long, Val As Boolean)
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If

        If UserDictionary.ContainsKey(ID) Then
            ' The flag is stored as 1 or 0; GetValueBoolean treats only 1 as True.
            UserDictionary.Item(ID).Value = If(Val, 1, 0)
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, If(Val, 1, 0), ""))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    Protected Sub SetValueString(ID As Long, Val As String)
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).Value = Val
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, Val, ""))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    Protected Sub SetValueNString(ID As Long, Val As String)
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).ValueN = Val
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, "", Val))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    Protected Sub SetValueDouble(ID As Long, Val As Double)
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).Value = Val.ToString
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, Val.ToString, ""))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    Protected Sub SetValueDate(ID As Long, Val As Object)
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If

        ' The input is normalized through ToDate and then formatted with SQLPattern. GetValueDate
        ' parses it back using SQLPatterns.
        Dim p As Date = ElvaLia.Culture.DateTime.ToDate(Val)
        Dim pp = p.ToString(Utils.DateTime.SQLPattern)
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).Value = pp
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, pp, ""))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Joins the non-empty strings with "##||##" into ValueN; for example {"a", "", "b"} is stored
    ''' as "a##||##b". An empty list stores "".
    ''' </summary>
    Protected Sub SetValueStringList(ID As Long, Value As List(Of String))
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim v As String = ""
        For Each Val As String In Value
            If Val.Length > 0 Then
                If v.Length = 0 Then
                    v = v & Val
                Else
                    v = v & "##||##" & Val
                End If
            End If
        Next

        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).ValueN = v
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, "", v))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Joins the numbers with "|" into ValueN; for example {3, 7} is stored as "3|7". Unlike the
    ''' string list, no element is skipped.
    ''' </summary>
    Protected Sub SetValueIntegerList(ID As Long, Value As List(Of Integer))
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        Dim v As String = ""
        For Each Val As Integer In Value
            If (v.Length = 0) Then
                v = v & Val
            Else
                v = v & "|" & Val
            End If
        Next

        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).ValueN = v
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, "", v))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

    Protected Sub SetValueLocalizedString(ID As Long, Value As SortedList(Of Languages, String))
        SyncLock CacheLock
        If Me.ResetPropertyMode Then
            ResetProperty(ID)
            Exit Sub
        End If
        ' Each entry is appended as key, "{#&#}", text, "{#|#}", so every pair, including the
        ' last, ends with the "{#|#}" separator.
        Dim v As String = ""
        For Each l In Value.Keys
            v = v & l & "{#&#}" & Value.Item(l) & "{#|#}"
        Next
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        Else
            UserDictionary = New SortedList(Of Long, StoredValue)
            AllUsersPropertiesList.Add(Me.IDUser, UserDictionary)
        End If
        If UserDictionary.ContainsKey(ID) Then
            UserDictionary.Item(ID).ValueN = v
        Else
            UserDictionary.Add(ID, New StoredValue(ID, Me.IDUser, "", v))
        End If
        UserDictionary.Item(ID).Modified = True
        End SyncLock
    End Sub

#End Region

#Region "Reset To Default"

    ''' <summary>
    ''' Removes only this instance's IDUser entry from the cache; the database row is left until
    ''' something else writes or deletes it.
    ''' </summary>
    Protected Sub ResetProperty(ID As Long)
        SyncLock CacheLock
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            Dim UserDictionary As SortedList(Of Long, StoredValue) = AllUsersPropertiesList(Me.IDUser)
            If UserDictionary.ContainsKey(ID) Then
                UserDictionary.Remove(ID)
            End If
        End If
        End SyncLock
    End Sub

#End Region

#Region "Load Values"

    ''' <summary>
    ''' The raw text, or the default when the setting is absent, is converted with
    ''' TypeExtensions.ToInt32.
    ''' </summary>
    Protected Function GetValueInteger(ID As Long, DefaultVal As Integer) As Integer
        Return TypeExtensions.ToInt32(GetValue(ID, DefaultVal).ToString())
    End Function

    Protected Function GetValueBoolean(ID As Long, Optional DefaultVal As Boolean = False) As Boolean
        ' The default goes in as 1 or 0, and only a stored value that converts to exactly 1 reads
        ' as True; for example "2" gives False.
        Return (TypeExtensions.ToInt32(GetValue(ID, If(DefaultVal, 1, 0)).ToString()) = 1)
    End Function

    Protected Function GetValueString(ID As Long, Optional DefaultVal As String = "") As String
        Return GetValue(ID, DefaultVal)
    End Function

    ''' <summary>
    ''' A missing or empty setting reads as DefaultVal.
    ''' </summary>
    Protected Function GetValueNString(ID As Long, Optional DefaultVal As String = "") As String
        ' GetValueN returns "" for a missing setting, so that case also falls back to DefaultVal.
        Dim S As String = CStr(GetValueN(ID))
        Return If(String.IsNullOrEmpty(S), DefaultVal, S)
    End Function

    Protected Function GetValueDouble(ID As Long, Optional DefaultVal As Double = 0.0) As Double
        Return Utils.Numeric.ToDouble(GetValue(ID, DefaultVal))
    End Function

    Protected Function GetValueDate(ID As Long, Optional DefaultVal As Object = Nothing) As Object
        ' DefaultVal is used both as the fallback for a missing setting and as the fallback handed
        ' to ToDate.
        Return ElvaLia.Culture.DateTime.ToDate(GetValue(ID, DefaultVal), DefaultVal, Utils.DateTime.SQLPatterns)
    End Function

    Protected Function GetValueStringList(ID As Long) As List(Of String)
        Dim s As List(Of String) = New List(Of String)()
        ' Splits on the same "##||##" separator that SetValueStringList writes and drops empty
        ' pieces.
        Dim a As Array = GetValueN(ID).ToString.NxSplit("##||##")
        For Each o As Object In a
            Dim v As String = o
            If v.Length > 0 Then
                ' CR and LF characters are stripped from each item before it is added.
                s.Add(v.Replace(vbLf, "").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbCr, "").Replace(vbLf, ""))
            End If
        Next
        Return s
    End Function

    Protected Function GetValueIntegerList(ID As Long) As List(Of Integer)
        Dim s As List(Of Integer) = New List(Of Integer)()
        ' Each piece split on "|" is converted with ToInt32, the inverse of SetValueIntegerList's
        ' join.
        Dim a As Array = GetValueN(ID).ToString.NxSplit("|")
        For Each o As Object In a
            Dim v As String = o
            s.Add(TypeExtensions.ToInt32(v.ToString()))
        Next
        Return s
    End Function

    Protected Function GetValueLocalizedString(ID As Integer) As SortedList(Of Languages, String)
        Dim s As SortedList(Of Languages, String) = New SortedList(Of Languages, String)
        Dim g As String = GetValueN(ID)

        ' Text without any "{#|#}" yields an empty list. This includes "", the value for a missing
        ' setting.
        If g.Contains("{#|#}") Then
            Dim a As Array = g.NxSplit("{#|#}")
            For Each o As Object In a
                Dim b As String = o
                ' Only pieces holding "{#&#}" are parsed: the part before it becomes the language
                ' key and the part after it the text. A language that appears twice makes
                ' SortedList.Add throw.
                If b.Contains("{#&#}") Then
                    Dim l As Languages = b.NxSplit("{#&#}")(0)
                    Dim v As String = b.NxSplit("{#&#}")(1)
                    s.Add(l, v)
                End If
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Before a successful load, each call costs one database query. After that, lookups use the
    ''' cache only, and a missing user or setting returns DefaultVal without caching it.
    ''' </summary>
    Protected Function GetValue(ID As Long, DefaultVal As Object) As Object
        SyncLock CacheLock
        If Not Loaded Then Return LoadValueSpecific(ID, DefaultVal).Value
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        End If
        If UserDictionary IsNot Nothing Then
            If UserDictionary.ContainsKey(ID) Then
                Return UserDictionary.Item(ID).Value
            Else
                Return DefaultVal
            End If
        Else
            Return DefaultVal
        End If
        End SyncLock
    End Function

    ''' <summary>
    ''' The ValueN counterpart of GetValue; a missing user or setting yields "" rather than a caller
    ''' default.
    ''' </summary>
    Protected Function GetValueN(ID As Long) As Object
        SyncLock CacheLock
        If Not Loaded Then Return LoadValueSpecific(ID, "").ValueN
        Dim UserDictionary As SortedList(Of Long, StoredValue) = Nothing
        If AllUsersPropertiesList.ContainsKey(Me.IDUser) Then
            UserDictionary = AllUsersPropertiesList(Me.IDUser)
        End If
        If UserDictionary IsNot Nothing Then
            If UserDictionary.ContainsKey(ID) Then
                Return UserDictionary.Item(ID).ValueN
            Else
                Return ""
            End If
        Else
            Return ""
        End If
        End SyncLock
    End Function

#End Region


#Region "Stored Classes"
    ''' <summary>
    ''' One cached row: Value holds scalar text, ValueN holds list or long text, and Modified marks
    ''' the entry for a modified-only save.
    ''' </summary>
    Protected Class StoredValue
        Public Property ID As Long = -1
        Public Property IDUser As Integer = 1
        Public Property Value As String = ""
        Public Property ValueN As String = ""
        Public Property Modified As Boolean = False
        Public Property IsValid As Boolean = True
        Public Sub New(ID As Long, IDUser As Integer, ByVal v As String, ByVal vN As String)
            Me.ID = ID
            Me.IDUser = IDUser
            Value = v
            ValueN = vN
            IsValid = True
        End Sub
        ''' <summary>
        ''' Marks the instance invalid and leaves ID at -1, IDUser at 1 and both values empty.
        ''' </summary>
        Public Sub New(ID As Long)
            IsValid = False
        End Sub
    End Class
#End Region


End Class
End Namespace
