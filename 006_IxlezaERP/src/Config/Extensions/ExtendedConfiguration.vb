' Keeps per-class settings in memory for a derived configuration type, backed by rows in
' EXTENSION_Settings filtered by ClassName = Key. The constructor fills a sorted cache of
' StoredValue entries. Typed SetValue methods change that cache and flag entries as Modified,
' while typed GetValue methods read it, falling back to a per-property database query whenever the
' full load did not complete. SaveConfiguration writes flagged (or all) entries back with an
' insert-or-update statement, and ReloadConfiguration refreshes the cache on a background thread.
' The typed accessors take the calling member's name as the property name, so a derived property
' can simply call them from its getter and setter.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.Beacon.Controler

Namespace Config.Extensions
Public MustInherit Class ExtendedConfiguration
    Inherits ConfigurationBase

#Region "Methods"
    ''' <summary>
    ''' Raised once per cached entry during SaveConfiguration, whether or not that entry was
    ''' written. Total is the entry count and Index runs from 0 to Total-1, so for 4 entries a
    ''' listener sees Index 0, 1, 2, 3.
    ''' </summary>
    Public Event ConfigurationSaving(ByVal Total As Integer, ByVal Index As Integer)

    ''' <summary>
    ''' Loading happens here, so Key is read during base construction, before any derived
    ''' constructor code runs; a derived Key must not depend on state that code sets.
    ''' </summary>
    Public Sub New()
        LoadConfiguration()
    End Sub

    ''' <summary>
    ''' One cached setting. Value holds the short form (SET_VALUE) used by the integer, boolean,
    ''' string, double and date accessors, and ValueN holds the long form (SET_VALUE_N) used by the
    ''' long-string and list accessors. Modified marks an entry for a ModifiedOnly save.
    ''' </summary>
    Friend Class StoredValue
        Public Property PropertyName As String = ""
        Public Property Value As String = ""
        Public Property ValueN As String = ""
        Public Property Modified As Boolean = False
        Public Property IsValid As Boolean = True
        Public Sub New(ByVal PropertyName As String, ByVal v As String, ByVal vN As String)
            Me.PropertyName = PropertyName
            Value = v
            ValueN = vN
            IsValid = True
        End Sub
        ''' <summary>
        ''' This overload only sets IsValid to False; the name and values keep their empty defaults.
        ''' </summary>
        Public Sub New(ByVal ID As Long)
            IsValid = False
        End Sub

    End Class
    <Browsable(False)>
    Public MustOverride ReadOnly Property Key As String
    <Browsable(False)>
    Public MustOverride ReadOnly Property Text As String

    ''' <summary>
    ''' Cache keyed by property name; it is also the lock object for setters, saving and background
    ''' reloading.
    ''' </summary>
    Private AllPropertiesList As New SortedList(Of String, StoredValue)
    ''' <summary>
    ''' Set only after LoadConfiguration reads every row without error. While False, getters query
    ''' the database on each call and SaveConfiguration refuses to run.
    ''' </summary>
    Private Loaded As Boolean = False

    Private Sub LoadConfiguration()
        Try
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                ' Clearing first means the cache reflects only the rows for this Key.
                AllPropertiesList.Clear()

                ' Single quotes in Key are doubled so the value stays inside the SQL literal.
                Cmd.CommandText = "SELECT  PropertyName, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N  From EXTENSION_Settings with (nolock) WHERE PropertyName is not null AND ClassName='" & Replace(Key, "'", "''") & "' "

                ' SET_VALUE is never DBNull because of isnull, but SET_VALUE_N may be;
                ' DBNull.ToString gives an empty string, which is then trimmed.
                Dim rec As Microsoft.Data.SqlClient.SqlDataReader = Cmd.ExecuteReader
                Do While rec.Read
                    ' When several rows share a PropertyName, the first row read wins and later
                    ' ones are ignored.
                    If Not AllPropertiesList.ContainsKey(rec("PropertyName")) Then
                        AllPropertiesList.Add(rec("PropertyName"), New StoredValue(rec("PropertyName"), rec("SET_VALUE"), rec("SET_VALUE_N").ToString().Trim()))
                    End If
                Loop
                rec.Close()

                Loaded = True
            End Using
        Catch ex As Exception
            ' A failure leaves Loaded False, so later reads fall back to LoadValueSpecific.
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Returns immediately because the refresh runs on a new thread, so values read right after
    ''' this call may still be the old ones.
    ''' </summary>
    Public Sub ReloadConfiguration()
        Dim thread1 As New System.Threading.Thread(AddressOf ReloadConfigurationAsync)
        thread1.Start()
    End Sub
    ''' <summary>
    ''' Unlike LoadConfiguration, this does not clear the cache. Matching entries are overwritten
    ''' and their Modified flag cleared, new rows are added, and entries with no row stay unchanged.
    ''' Loaded is not touched here.
    ''' </summary>
    Private Sub ReloadConfigurationAsync()
        Try
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Cmd.CommandText = "SELECT PropertyName, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N  From EXTENSION_Settings with (nolock) WHERE PropertyName is not null AND ClassName='" & Replace(Key, "'", "''") & "' "
                Dim rec As Microsoft.Data.SqlClient.SqlDataReader = Cmd.ExecuteReader
                Do While rec.Read
                    ' The lock is taken per row, so setters and SaveConfiguration can interleave
                    ' with a long reload.
                    SyncLock AllPropertiesList
                    If AllPropertiesList.ContainsKey(rec("PropertyName")) Then
                        With AllPropertiesList(rec("PropertyName"))
                            .Modified = False
                            .Value = rec("SET_VALUE")
                            .ValueN = rec("SET_VALUE_N").ToString().Trim()
                        End With
                    Else
                        AllPropertiesList.Add(rec("PropertyName"), New StoredValue(rec("PropertyName"), rec("SET_VALUE"), rec("SET_VALUE_N").ToString().Trim()))
                    End If
                    End SyncLock
                Loop
                rec.Close()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Reads one setting straight from the database; when no row matches, both Value and ValueN are
    ''' set to DefaultVal. Errors are logged and rethrown, so getters called before a successful
    ''' load can throw.
    ''' </summary>
    Private Function LoadValueSpecific(ByVal PropertyName As String, DefaultVal As String) As StoredValue
        Try
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Cmd.CommandText = "SELECT PropertyName, isnull(SET_VALUE,'') as SET_VALUE, SET_VALUE_N  From EXTENSION_Settings with (nolock) WHERE PropertyName ='" & Replace(PropertyName, "'", "''") & "' AND ClassName='" & Replace(Key, "'", "''") & "' "
                Dim rec As Microsoft.Data.SqlClient.SqlDataReader = Cmd.ExecuteReader
                If rec.Read Then
                    Return New StoredValue(rec("PropertyName"), rec("SET_VALUE"), rec("SET_VALUE_N").ToString().Trim())
                Else
                    Return New StoredValue(PropertyName, DefaultVal, DefaultVal)
                End If
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' With ModifiedOnly True, only entries flagged by a SetValue call are written; with False,
    ''' every cached entry is. Modified flags are not reset here, so a later ModifiedOnly save
    ''' writes the same entries again until ReloadConfiguration clears them.
    ''' </summary>
    Public Sub SaveConfiguration(ByVal ModifiedOnly As Boolean)
        If Loaded = False Then
            Throw New Exception("Configuration not loaded! Can't save non-loaded configurations.")

        End If
        Try
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Dim Index As Integer = 0
                SyncLock AllPropertiesList
                For Each Prop In AllPropertiesList.Keys
                    If AllPropertiesList(Prop).Modified Or (ModifiedOnly = False) Then
                        ' One statement per entry inserts the row when the ClassName/PropertyName
                        ' pair is absent and updates both value columns otherwise.
                        ' CorrectSQLString is given 50 for Value and 20000 for ValueN.
                        Cmd.CommandText = "IF NOT EXISTS(SELECT * FROM EXTENSION_Settings WHERE  PropertyName='" & Replace(Prop, "'", "''") & "' AND ClassName='" & Replace(Key, "'", "''") & "') BEGIN 		INSERT INTO EXTENSION_Settings (ClassName,PropertyName,SET_VALUE,SET_VALUE_N)  		SELECT '" & Replace(Key, "'", "''") & "','" & Replace(Prop, "'", "''") & "','" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(AllPropertiesList(Prop).Value, 50) & "','" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(AllPropertiesList(Prop).ValueN, 20000) & "' END ELSE	BEGIN 		UPDATE EXTENSION_Settings 		SET		SET_VALUE = '" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(AllPropertiesList(Prop).Value, 50) & "', 				SET_VALUE_N = '" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(AllPropertiesList(Prop).ValueN, 20000) & "' 		WHERE	PropertyName='" & Replace(Prop, "'", "''") & "' AND                ClassName='" & Replace(Key, "'", "''") & "' END "
                        Cmd.ExecuteNonQuery(3)
                    End If
                    RaiseEvent ConfigurationSaving(AllPropertiesList.Count, Index)
                    Index += 1
                Next
                End SyncLock
            End Using
        Catch ex As Exception

            Throw ex
        Finally
            ' Runs after both success and failure, so listeners are told of a change even when
            ' only some entries were saved. The not-loaded check above throws before this block is
            ' entered.
            UIPublic.AddEvent(Events._ConfigurationChanged)
        End Try
    End Sub

    ''' <summary>
    ''' PropertyName defaults to the caller's member name through CallerMemberName; for example,
    ''' calling SetValueInteger(5) inside a property named Timeout stores "5" under "Timeout".
    ''' </summary>
    Public Sub SetValueInteger(ByVal Val As Integer, <CallerMemberName> Optional ByVal PropertyName As String = "")
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).Value = Val.ToString()
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, Val.ToString(), ""))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub
    Public Sub SetValueBoolean(ByVal Val As Boolean, <CallerMemberName> Optional ByVal PropertyName As String = "")
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                ' The integer 1 or 0 becomes the string "1" or "0", which GetValueBoolean compares
                ' with 1.
                AllPropertiesList(PropertyName).Value = If(Val, 1, 0)
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, If(Val, 1, 0), ""))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub
    Public Sub SetValueString(ByVal Val As String, <CallerMemberName> Optional ByVal PropertyName As String = "")
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).Value = Val
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, Val, ""))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes only ValueN; an existing Value is kept, and a new entry gets an empty Value.
    ''' </summary>
    Public Sub SetValueLongString(ByVal Val As String, <CallerMemberName> Optional ByVal PropertyName As String = "")
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).ValueN = Val
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, "", Val))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub
    Public Sub SetValueDouble(ByVal Val As Double, <CallerMemberName> Optional ByVal PropertyName As String = "")
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).Value = Val.ToString()
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, Val.ToString(), ""))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub
    ''' <summary>
    ''' The input is first converted to a date and stored as text in the SQL date pattern, which
    ''' GetValueDate parses back using the SQL patterns.
    ''' </summary>
    Public Sub SetValueDate(ByVal Val As Object, <CallerMemberName> Optional ByVal PropertyName As String = "")
        Dim x = ElvaLia.Culture.DateTime.ToDate(Val)
        Dim v As String = x.ToString(ElvaLia.SQLClient.Utils.DateTime.SQLPattern)

        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).Value = v
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, v, ""))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Empty items are dropped and the rest are joined with "##||##", so {"a","","b"} becomes
    ''' "a##||##b". An item that itself contains the separator would come back split into several
    ''' items.
    ''' </summary>
    Public Sub SetValueStringList(ByVal Value As List(Of String), <CallerMemberName> Optional ByVal PropertyName As String = "")
        Dim sRet As String = ""
        For Each sRep In Value
            If sRep.Length > 0 Then
                If sRet.Length = 0 Then
                    sRet &= sRep
                Else
                    sRet &= "##||##" & sRep
                End If
            End If
        Next
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).ValueN = sRet
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, "", sRet))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub
    ''' <summary>
    ''' Items are joined with "|"; for example, {3,7} gives "3|7" and an empty list gives an empty
    ''' string.
    ''' </summary>
    Public Sub SetValueIntegerList(ByVal Value As List(Of Integer), <CallerMemberName> Optional ByVal PropertyName As String = "")
        Dim sRet As String = ""
        For Each sRep In Value
            If sRet.Length = 0 Then
                sRet &= sRep
            Else
                sRet &= "|" & sRep
            End If
        Next
        SyncLock AllPropertiesList
            If AllPropertiesList.ContainsKey(PropertyName) Then
                AllPropertiesList(PropertyName).ValueN = sRet
            Else
                AllPropertiesList.Add(PropertyName, New StoredValue(PropertyName, "", sRet))
            End If
            AllPropertiesList(PropertyName).Modified = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' The stored text goes through the ToInt32 extension; when the setting is absent after a load,
    ''' DefaultVal itself is converted.
    ''' </summary>
    Public Function GetValueInteger(ByVal DefaultVal As Integer, <CallerMemberName> Optional ByVal PropertyName As String = "") As Integer
        Return GetValue(PropertyName, DefaultVal).ToString().ToInt32()
    End Function
    ''' <summary>
    ''' True only when the stored text converts to 1, matching the "1" and "0" written by
    ''' SetValueBoolean.
    ''' </summary>
    Public Function GetValueBoolean(Optional ByVal DefaultVal As Object = False, <CallerMemberName> Optional ByVal PropertyName As String = "") As Boolean
        Return (GetValue(PropertyName, DefaultVal).ToString().ToInt32() = 1)
    End Function
    Public Function GetValueString(Optional ByVal DefaultVal As String = "", <CallerMemberName> Optional ByVal PropertyName As String = "") As String
        Return GetValue(PropertyName, DefaultVal)
    End Function
    ''' <summary>
    ''' Same lookup as GetValue but on ValueN, so values written by SetValueLongString are read back
    ''' here.
    ''' </summary>
    Public Function GetValueLongString(Optional ByVal DefaultVal As String = "", <CallerMemberName> Optional ByVal PropertyName As String = "") As String
        If Loaded = False Then
            Return LoadValueSpecific(PropertyName, DefaultVal).ValueN
        ElseIf AllPropertiesList.ContainsKey(PropertyName) Then
            Return AllPropertiesList(PropertyName).ValueN
        Else
            Return DefaultVal
        End If
    End Function
    Public Function GetValueDouble(Optional ByVal DefaultVal As Double = 0.0, <CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Return ElvaLia.SQLClient.Utils.Numeric.ToDouble(GetValue(PropertyName, DefaultVal))
    End Function
    Public Function GetValueDate(Optional ByVal DefaultVal As Object = Nothing, <CallerMemberName> Optional ByVal PropertyName As String = "") As Object

        ' When the setting is missing after a load, GetValue yields DefaultVal itself, which is
        ' then passed through ToDate together with DefaultVal and the SQL patterns.
        Return ElvaLia.Culture.DateTime.ToDate(GetValue(PropertyName, DefaultVal), DefaultVal, ElvaLia.SQLClient.Utils.DateTime.SQLPatterns)
    End Function

    Public Function GetValueStringList(<CallerMemberName> Optional ByVal PropertyName As String = "") As List(Of String)
        Dim lRet As New List(Of String)
        ' Empty pieces are skipped, mirroring SetValueStringList, which never stores empty items.
        Dim v As Array = GetValueN(PropertyName).ToString().NxSplit("##||##")
        For Each vRes As String In v
            If vRes.Length > 0 Then
                lRet.Add(vRes)
            End If
        Next
        Return lRet
    End Function
    Public Function GetValueIntegerList(<CallerMemberName> Optional ByVal PropertyName As String = "") As List(Of Integer)
        Dim lRet As New List(Of Integer)
        Dim v As Array = GetValueN(PropertyName).ToString().NxSplit("|")
        For Each vRes As String In v
            ' Every piece goes through ToInt32 with no filtering of empty pieces, unlike
            ' GetValueStringList.
            lRet.Add(vRes.ToString.ToInt32)
        Next
        Return lRet
    End Function

    ''' <summary>
    ''' Before a successful load, each call runs a database query; after it, a missing key yields
    ''' DefaultVal without touching the database.
    ''' </summary>
    Private Function GetValue(ByVal PropertyName As String, ByVal DefaultVal As Object) As Object
        If Loaded = False Then
            Return LoadValueSpecific(PropertyName, DefaultVal).Value
        Else
            If AllPropertiesList.ContainsKey(PropertyName) Then
                Return AllPropertiesList(PropertyName).Value
            Else
                Return DefaultVal
            End If
        End If
    End Function
    ''' <summary>
    ''' Like GetValue but reads ValueN, with an empty string as the default for missing settings.
    ''' </summary>
    Private Function GetValueN(ByVal PropertyName As String) As Object
        If Loaded = False Then
            Return LoadValueSpecific(PropertyName, "").ValueN
        Else
            If Session.Info.User.InterfaceType = InterfaceTypes.Server Then
            End If

            If AllPropertiesList.ContainsKey(PropertyName) Then
                Return AllPropertiesList(PropertyName).ValueN
            Else
                Return ""
            End If
        End If
    End Function
#End Region
End Class
End Namespace
