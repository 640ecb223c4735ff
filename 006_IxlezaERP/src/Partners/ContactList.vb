' Loads contacts for one or more IDs with one query: the requested IDs are written into a bulk
' table, joined against the contacts table, and each returned row becomes a Contact stored in this
' list under its ID. Constructors only record IDs; ProcessInternal does the loading.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia

Namespace Partners
Public Class ContactList
    Inherits ElvaLia.General.ParallelList(Of Integer, Contact)

    Private IDsToLoad As New List(Of Integer)

    Public Sub New(IDs As List(Of Integer))
        ' Keeps the caller's list itself rather than a copy, replacing the empty default.
        Me.IDsToLoad = IDs
    End Sub
    Public Sub New(ID As Integer)
        Me.IDsToLoad.Add(ID)
    End Sub


    Protected Overrides Sub ProcessInternal()


        Try

            Using SQL As New SQLClient.SQLCommand
                ' Each requested ID becomes one row in a bulk table named IDs, which the query
                ' joins by its alias.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID" , GetType(Integer))
                    For Each ID As Integer In IDsToLoad
                        Dim Row As DataRow = .Rows.Add()
                        Row("ID") = ID
                    Next
                    .Commit()
                End With

                Dim QRY As New Query

                With QRY
                    .Append("SELECT    Contacts.* ")
                    .Append("FROM      " & SQL.Bulk("IDs").TableAlias)
                    .Append("          JOIN ")
                    ' Inner join: IDs with no matching contact yield no row.
                    .Append("          SYSTEM_Kontakty_SeznamKontaktu Contacts With (nolock) ON Contacts.ID = " & SQL.Bulk("IDs").TableAlias & ".ID ")
                End With

                SQL.CommandText = QRY.Text

                While SQL.Read
                    ' Missing ID or KontaktID values fall back to -1.
                    Dim Item As New Contact(SQL.ReadInt32("ID", -1), SQL.ReadInt32("KontaktID", -1))
                    With Item
							.Type = SQL.ReadEnum(Of Partners.ContactBaseTypes)("TypKontaktuID",  ContactBaseTypes._none)
							.Content = SQL.ReadString("ObsahKontaktu")
							.GUID = SQL.Reader("GUID", "").ToString
                        .IsMain = SQL.ReadBoolean("Je_Hlavni", False)
                        .IsAdministrative = SQL.ReadBoolean("TypA", False)
                        .IsBusiness = SQL.ReadBoolean("TypO", False)
                        .IsTechnical = SQL.ReadBoolean("TypT", False)
                        .SortIndex = SQL.ReadInt32("SortIndex")
						.Note = SQL.ReadString("Popis")
                    End With
                    Me.TryAdd(Item.ID, Item)
                End While

            End Using

        Catch EX As Exception
            Throw EX
        End Try

    End Sub
End Class
End Namespace
