' Holds calendar appointments stored as rows of PROJECT_Events, and the code to create, save,
' delete, load and search them. Create first adds an empty row with Database.Table.AddRow. It then
' wraps the new key in an Appointment and fills the row with Update, so the UPDATE always has a
' row to match. Load calls Process on a one-ID AppointmentList, whose ProcessInternal override
' bulk-inserts the wanted IDs and joins them against the events, partner and user views.
' AppointmentSearch returns only the matching IDs as AppointmentSearchItem entries. Their IDs can
' be handed to the list constructor of AppointmentList to read the full records.
Imports Ixleza.ElvaLia
Imports SQL = Ixleza.ElvaLia.SQLClient

Namespace Projects.Calendar

    Public Class Appointment

        ''' <summary>
        ''' Stays -1 unless set by the constructor. Appointments built by AppointmentList always
        ''' have an ID above zero, because rows with ID &lt;= 0 are skipped there.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1
        ''' <summary>
        ''' Every appointment built in this file gets AppointmentType.Appointment. Update does not
        ''' write the type and ProcessInternal does not read it.
        ''' </summary>
        Public ReadOnly Property Type As AppointmentType

        ''' <summary>
        ''' Maps to the IDUserAssigned column. Update writes the -1 defaults of these three IDs as
        ''' they stand, so an appointment saved without them set stores -1.
        ''' </summary>
        Public Property IDUser As Integer = -1
        Public Property IDPartner As Integer = -1
        Public Property IDProject As Integer = -1
        ''' <summary>
        ''' Nothing here is Date.MinValue. Both Create overloads always set real start and finish
        ''' dates.
        ''' </summary>
        Public Property DateStart As Date = Nothing
        Public Property DateFinish As Date = Nothing
        Public Property Priority As Integer = 0
        ''' <summary>
        ''' Subject, Content and Group are saved as EventName, EventDesc and GroupName, with
        ''' parameter sizes of 250, 500 and 50.
        ''' </summary>
        Public Property Subject As String = ""
        Public Property Content As String = ""
        Public Property Group As String = ""
        ''' <summary>
        ''' Filled only from the joined user and partner views on load. Update never writes UserName
        ''' or PartnerName.
        ''' </summary>
        Public Property UserName As String = ""
        Public Property PartnerName As String = ""

        Public Property AllDayEvent As Boolean = False

        ''' <summary>
        ''' The only way to set the read-only ID and Type. Update and Delete act on whatever row has
        ''' this ID.
        ''' </summary>
        Public Sub New(ID As Integer, Type As AppointmentType)
            _ID = ID
            _Type = Type
        End Sub

        ''' <summary>
        ''' Throws NxLoadException with ENTNotFound when the row does not exist. It throws the same
        ''' way when ProcessInternal hit an error, because that method logs the error and leaves the
        ''' list without the entry.
        ''' </summary>
        Public Shared Function Load(ID As Integer) As Appointment
            Using AL As New AppointmentList(ID)
                AL.Process()
                If AL.ContainsKey(ID) Then
                    Return AL.Item(ID)
                Else
                    Throw New NxLoadException(LoadException.ENTNotFound)
                End If
            End Using
        End Function

        '------------------------------------------------------------------------------------------------------
        ' Public Shared Create As Integer
        '------------------------------------------------------------------------------------------------------
        '   Vytvoří nový Appointment
        '
        ' Vstup    :   IDUser
        ' Výstup   :   ID nového appointmentu
        '------------------------------------------------------------------------------------------------------
        Public Shared Function Create(IDUser As Integer) As Integer
            ' Starts now and finishes one hour later with empty texts. For example, a call at 9:15
            ' gives 9:15 to 10:15.
            Return Create(IDUser, Date.Now, Date.Now.AddHours(1), "", "")
        End Function

        Public Shared Function Create(IDUser As Integer, DateStart As Date, DateFinish As Date, Subject As String, Content As String) As Integer
            Try
                ' AddRow creates the row and returns its key. The key becomes the appointment ID
                ' before Update writes the fields into that row.
                Dim A As New Appointment(CInt(Database.Table.AddRow("PROJECT_Events")),
                                    AppointmentType.Appointment) With {
                                        .IDUser = IDUser,
                                        .DateStart = DateStart,
                                        .DateFinish = DateFinish,
                                        .Subject = Subject,
                                        .Content = Content}
                Update(A)
                Return A.ID
            Catch ex As Exception
                ' Logged with the current method, then thrown again so callers still see the
                ' failure.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Throw ex
            End Try
        End Function


        ''' <summary>
        ''' Uloží událost
        ''' </summary>
        Public Sub Update()
            Update(Me)
        End Sub

        ''' <summary>
        ''' Rewrites every column on each call, so any property left at its default overwrites the
        ''' stored value. Dates and texts go in as typed parameters; numeric IDs and Priority are
        ''' written into the SQL text as integers. The number of affected rows is not checked, so an
        ''' ID without a row passes silently.
        ''' </summary>
        Public Shared Sub Update(A As Appointment)
            Try
                Using SC As New SQL.SQLCommand

                    With New Database.Query
                        .Append("UPDATE         PROJECT_Events ")
                        ' AddParameter binds the value and returns the placeholder that goes into
                        ' the SET clause. Comma() and the literal ", " both separate the
                        ' assignments.
                        .Append("SET            DateStart=" & SC.AddParameter("DateStart", SqlDbType.DateTime, A.DateStart)).Comma()
                        .Append("               DateFinish=" & SC.AddParameter("DateFinish", SqlDbType.DateTime, A.DateFinish)).Comma()
                        .Append("               IDProject=" & A.IDProject).Comma()
                        ' Assigning the column to itself leaves the creator unchanged on every
                        ' save.
                        .Append("               IDUserCreated=IDUserCreated ").Comma()
                        ' The user of the current session is recorded as the last editor, not the
                        ' user held in the appointment.
                        .Append("               IDUserChanged=" & Session.Info.User.ID & ", ")
                        .Append("               IDUserAssigned=" & A.IDUser & ", ")

                        .Append("               GroupName=" & SC.AddParameter("GroupName", SqlDbType.NVarChar, A.Group, 50)).Comma()
                        .Append("               EventName=" & SC.AddParameter("EventName", SqlDbType.NVarChar, A.Subject, 250)).Comma()
                        .Append("               EventDesc=" & SC.AddParameter("EventDesc", SqlDbType.NVarChar, A.Content, 500)).Comma()
                        .Append("               IDPartner=" & A.IDPartner & " , ")
                        .Append("               Priority=" & A.Priority).Comma()
                        ' TimeUsingType is set to -1 on every save, whatever value it had.
                        .Append("               TimeUsingType=" & -1 & "  ")
                        .Append("WHERE          ID=" & A.ID)
                        SC.CommandText = .Text
                    End With

                    SC.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Throw ex
            End Try

        End Sub

        Public Function Delete() As Boolean
            Return Delete(ID)
        End Function


        ''' <summary>
        ''' Smaže událost
        ''' </summary>
        Public Shared Function Delete(ID As Integer) As Boolean
            ' Returns True whenever the DELETE ran, even if no row matched. It returns False only
            ' after logging an exception, and unlike Create and Update it does not rethrow.
            Try
                Using SC As New SQL.SQLCommand()
                    With New Database.Query()
                        .Append("DELETE         PROJECT_Events ")
                        .Append("WHERE          ID=" & ID)
                        SC.CommandText = .Text
                    End With

                    SC.ExecuteNonQuery()
                End Using

                Return True
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function


    End Class

    ''' <summary>
    ''' A list keyed by appointment ID, filled by ProcessInternal from the IDs given to the
    ''' constructor.
    ''' </summary>
    Public Class AppointmentList
        Inherits ElvaLia.General.ParallelList(Of Integer, Appointment)

        Private Property IDs As List(Of Integer) = New List(Of Integer)


        Public Sub New(ID As Integer)
            IDs.Add(ID)
        End Sub

        Public Sub New(IDs As List(Of Integer))
            ' Keeps the caller's list object itself, so changes the caller makes before processing
            ' are what get read.
            Me.IDs = IDs
        End Sub

        Protected Overrides Sub ProcessInternal()
            Try
                Dim Q As Database.Query

                Using SC As New SQL.SQLCommand()


                    ' The IDs go into a bulk table with one integer column, which Commit sends to
                    ' the server. The SELECT then joins against it through TableAlias instead of
                    ' building an IN list.
                    Dim IBT As SQL.SQLCommand.BulkInsertTable = SC.Bulk.Add("IDs", "ID")
                    IBT.Columns.Add("ID", GetType(Integer))
                    For Each i As Integer In IDs
                        Dim R As DataRow = IBT.Rows.Add()
                        R.Item("ID") = i
                    Next
                    IBT.Commit()
                    IBT = Nothing

                    Q = New Database.Query()
                    With Q
                        ' The inner join drops requested IDs that have no event row. The left
                        ' joins keep an event even when its partner or assigned user is not found
                        ' in the views.
                        .Append("SELECT			Appointments.ID             as ID, ")
                        .Append("				DateStart					as DateStart").Comma()
                        .Append("               DateFinish					as DateFinish").Comma()
                        .Append("               IDProject					as IDProject").Comma()
                        .Append("               IDUserCreated				as IDUserCreated").Comma()
                        .Append("               IDUserChanged				as IDUserChanged").Comma()
                        .Append("               IDUserAssigned				as IDUserAssigned").Comma()
                        .Append("               GroupName					as GroupName").Comma()
                        .Append("               EventName					as EventName").Comma()
                        .Append("               EventDesc					as EventDesc").Comma()
                        .Append("               IDPartner					as IDPartner").Comma()
                        .Append("               Priority                    as Priority").Comma()
                        .Append("				Partners.Nazev				as PartnerName").Comma()
                        .Append("				Users.Uzivatel				as UserName").Comma()

                        .Append("               TimeUsingType				as TimeUsingType")
                        .Append("FROM			" & SC.Bulk("IDs").TableAlias)
                        .Append("				JOIN ")
                        .Append("				PROJECT_Events Appointments With (nolock) ON Appointments.ID = " & SC.Bulk("IDs").TableAlias & ".ID ")
                        .Append("				LEFT JOIN ")
                        .Append("				v_KONTAKTY_Nazev Partners With (nolock) ON Partners.ID=Appointments.IDPartner")
                        .Append("				LEFT JOIN ")
                        .Append("				v_UZIVATELE_Jmeno Users With (nolock) ON Users.ID=Appointments.IDUserAssigned")

                        SC.CommandText = .Text
                    End With

                    While SC.Read()
                        ' A missing ID reads as -1, and any row with ID <= 0 is ignored.
                        Dim ID As Integer = SC.ReadInt32("ID", -1)
                        If ID > 0 Then
                            ' Duplicate IDs in the input produce duplicate joined rows. Only the
                            ' first row is kept.
                            If Not Me.ContainsKey(ID) Then
                                Dim IT As New Appointment(ID, AppointmentType.Appointment)
                                With IT
                                    .IDUser = SC.ReadInt32("IDUserAssigned")
                                    .IDPartner = SC.ReadInt32("IDPartner")
                                    .IDProject = SC.ReadInt32("IDProject")
                                    .Priority = SC.ReadInt32("Priority", 0)

                                    .DateStart = SC.ReadDateTime("DateStart")
                                    .DateFinish = SC.ReadDateTime("DateFinish")
                                    .Subject = SC.ReadString("EventName")
                                    .Content = SC.ReadString("EventDesc")
                                    .Group = SC.ReadString("GroupName")
                                    .UserName = SC.ReadString("UserName")
                                    .PartnerName = SC.ReadString("PartnerName")

                                End With
                                ' TryAdd also quietly skips a key that is already present.
                                Me.TryAdd(ID, IT)
                            End If
                        End If
                    End While

                End Using
            Catch ex As Exception
                ' The error is logged and not rethrown. The list keeps only the entries added
                ' before the failure.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Sub
    End Class

    ''' <summary>
    ''' Holds the IDs of events matching Options, keyed by ID. Options must be filled before
    ''' processing.
    ''' </summary>
    Public Class AppointmentSearch
        Inherits ElvaLia.General.ParallelList(Of Integer, AppointmentSearchItem)

        ''' <summary>
        ''' The reference is read-only, but callers set the filter values on it directly.
        ''' </summary>
        Public ReadOnly Property Options As Params = New Params()

        Public Sub New()
        End Sub

        Public Sub New(IDUser As Integer)
            Me.New
            Options.IDUser = IDUser
        End Sub

        ''' <summary>
        ''' "WHERE ID != 0" lets each filter start with And. A filter is added only when its ID is
        ''' above zero or its date has Ticks above zero, so the defaults (-1 and Nothing) mean no
        ''' filter. For example, IDUser=5 with everything else default adds only IDUserAssigned=5.
        ''' Both date bounds are inclusive. There is no Try here, so database errors reach the
        ''' caller.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Using SC As New SQL.SQLCommand()
                Dim Q As Database.Query

                Q = New Database.Query()
                With Q
                    .Append("SELECT      ID ")
                    .Append("FROM        PROJECT_Events with (nolock) ")
                    .Append("WHERE       ID != 0 ")

                    With Options
                        If .IDUser > 0 Then Q.Append("And IDUserAssigned=" & .IDUser)
                        If .IDPartner > 0 Then Q.Append("And IDPartner=" & .IDPartner)
                        If .IDProject > 0 Then Q.Append("And IDProject=" & .IDProject)

                        If .DateStartFrom.Ticks > 0 Then Q.Append("And DateStart>=" & SC.AddParameter("DateStartFrom", SqlDbType.DateTime, .DateStartFrom))
                        If .DateStartTo.Ticks > 0 Then Q.Append("And DateStart<=" & SC.AddParameter("DateStartTo", SqlDbType.DateTime, .DateStartTo))

                    End With

                End With

                SC.CommandText = Q.Text

                While SC.Read()
                    Dim IT As New AppointmentSearchItem(SC.ReadInt32("ID"))

                    ' TryAdd skips an ID that is already present.
                    Me.TryAdd(IT.ID, IT)
                End While
            End Using


        End Sub

        Public Class Params
            Public Property IDUser As Integer = -1
            Public Property IDPartner As Integer = -1
            Public Property IDProject As Integer = -1
            Public Property DateStartFrom As Date = Nothing
            Public Property DateStartTo As Date = Nothing

        End Class


    End Class

    ''' <summary>
    ''' Carries only the event ID. Full data comes from AppointmentList.
    ''' </summary>
    Public Class AppointmentSearchItem

        Public ReadOnly Property ID As Integer = -1


        Public Sub New(ID As Integer)
            _ID = ID
        End Sub

    End Class

End Namespace
