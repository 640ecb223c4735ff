Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia

Namespace Partners
    ''' <summary>
    ''' In-memory form of one SYSTEM_Kontakty_SeznamKontaktu row. ID and IDPartner are fixed at
    ''' construction, and every other column is written back as a whole by Update.
    ''' </summary>
    Public Class Contact
        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property IDPartner As Integer = -1
        Public Property Type As ContactBaseTypes
        Public Property Content As String = ""
        ''' <summary>
        ''' Recomputed from Content on every read. Update stores it in ObsahKontaktu_Unicode, so
        ''' that column follows whatever Content holds at save time.
        ''' </summary>
        Public ReadOnly Property ContentNormalized As String
            Get
                Return Me.Content.NxNormalize()
            End Get
        End Property
        Public Property GUID As String = ""
        Public Property IsMain As Boolean = False
        Public Property IsAdministrative As Boolean = False
        Public Property IsBusiness As Boolean = False
        Public Property IsTechnical As Boolean = False
        Public Property Note As String = ""
        Public Property SortIndex As Integer = 0

        Sub New(ID As Integer, IDPartner As Integer)
            Me._ID = ID
            Me._IDPartner = IDPartner
        End Sub

        ''' <summary>
        ''' Two-step insert: Database.Table.AddRow creates the row and supplies its ID, then Update
        ''' fills every column. A new GUID is assigned, and the flags, note and sort index keep
        ''' their defaults (False, empty, 0). Errors are logged and rethrown.
        ''' </summary>
        Shared Function Create(IDPartner As Integer, BaseType As ContactBaseTypes, Content As String) As Integer
            Try
                Dim x As New Contact(Database.Table.AddRow("SYSTEM_Kontakty_SeznamKontaktu"), IDPartner)
                With x
                    .GUID = System.Guid.NewGuid.ToString
                    .Type = BaseType
                    .Content = Content
                End With
                Contact.Update(x)
                Return x.ID
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Throw ex
            End Try
        End Function

        Shared Sub Update(c As Partners.Contact)
            Try
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    With New Database.Query
                        .Append("UPDATE         SYSTEM_Kontakty_SeznamKontaktu ")
                        ' GUID is sent as UniqueIdentifier, so it must be a parseable GUID string.
                        ' Text values are parameterised, while integers and booleans are inlined.
                        .Append($"SET            GUID={SQL.AddParameter("GUID", SqlDbType.UniqueIdentifier, c.GUID)}").Comma()
                        .Append($"               KontaktID={c.IDPartner}").Comma()
                        .Append($"               TypKontaktuID={CInt(c.Type)}").Comma()
                        .Append($"               ObsahKontaktu={SQL.AddParameter("ObsahKontaktu", SqlDbType.NVarChar, c.Content)}").Comma()
                        .Append($"               ObsahKontaktu_Unicode={SQL.AddParameter("ObsahKontaktu_Unicode", SqlDbType.NVarChar, c.ContentNormalized)}").Comma()
                        .Append($"               Popis={SQL.AddParameter("Popis", SqlDbType.NVarChar, c.Note)}").Comma()
                        ' Booleans are written as the literals 1 and 0, the same way as the three
                        ' Typ flags below.
                        .Append($"               Je_Hlavni={If(c.IsMain, "1", "0")}").Comma()
                        .Append($"               SortIndex={c.SortIndex}").Comma()
                        .Append($"               TypA={If(c.IsAdministrative, "1", "0")}").Comma()
                        .Append($"               TypO={If(c.IsBusiness, "1", "0")}").Comma()
                        ' The last assignment has no Comma, so a new column added after it needs a
                        ' Comma appended here.
                        .Append($"               TypT={If(c.IsTechnical, "1", "0")}")
                        ' Every listed column of the row with this ID is overwritten, so unset
                        ' properties replace the stored values with their defaults.
                        .Append($"WHERE          ID={c.ID}")
                        SQL.CommandText = .Text
                    End With
                    SQL.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' This is an instance method rather than Shared, so it needs an existing Contact to be
        ''' called on. It loads through ContactList keyed by the given ID and throws NxLoadException
        ''' with RecordNotFound when that ID is not returned.
        ''' </summary>
        Function Load(ID As Integer) As Contact
            Using LoadData As New ContactList(ID)
                LoadData.Process()
                If LoadData.ContainsKey(ID) Then
                    Return LoadData.Item(ID)
                Else
                    Throw New ElvaLia.NxLoadException(ElvaLia.LoadException.RecordNotFound)
                End If
            End Using
        End Function


        ''' <summary>
        ''' Returns True whenever the command runs without an exception, without checking how many
        ''' rows were deleted. Any exception is logged and reported as False instead of being
        ''' thrown.
        ''' </summary>
        Shared Function Delete(ID As Integer) As Boolean
            Try
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    SQL.CommandText = "DELETE SYSTEM_Kontakty_SeznamKontaktu WHERE ID=" & ID
                    SQL.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function


    End Class
End Namespace
