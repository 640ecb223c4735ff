' Reads and records the log of notifications sent for a document. History loads its rows from
' NOTIFIER_History when it is constructed. It keeps the rows whose document ID and document type
' match, wrapping each one in a read-only HistoryItem. The shared Save method writes a new log
' row. It updates the row whose ID is returned by Database.Table.AddRow, passing its values as
' command parameters. Both methods log any exception through Logger.LogEx and swallow it, so
' callers get no error.
Imports System.Reflection

Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient

Namespace Notifier
Public Class History
    Inherits DataList(Of HistoryItem)


    ''' <summary>
    ''' Document ID that filters the loaded rows. It stays -1 only if the constructor is bypassed.
    ''' </summary>
    ReadOnly Property ID As Integer = -1
    ReadOnly Property Type As NotifiedDocument = NotifiedDocument._NA

    ''' <summary>
    ''' The list is filled once, here. Rows saved later do not appear until a new History is
    ''' created.
    ''' </summary>
    Public Sub New(ID As Integer, Type As NotifiedDocument)
        Me.ID = ID
        Me.Type = Type
        LoadData()
    End Sub

    ''' <summary>
    ''' Načte data pro vyplnění seznamu
    ''' </summary>
    Private Sub LoadData()
        ' A failure partway through leaves the items already added in the list, so the list may be
        ' partial rather than empty.
        Try
            Dim QueryHeaders As String = ""
            QueryHeaders = ""
            QueryHeaders += vbNewLine + "SELECT     ID, "
            QueryHeaders &= vbNewLine + "           IDStatus, "
            QueryHeaders &= vbNewLine + "           IDDocument, "
            QueryHeaders &= vbNewLine + "           IDDocumentType, "
            QueryHeaders &= vbNewLine + "           IDChannel, "
            QueryHeaders &= vbNewLine + "           IDLanguage, "
            QueryHeaders &= vbNewLine + "           NotifyDate , "
            QueryHeaders &= vbNewLine + "           NotifiedContact, "
            QueryHeaders &= vbNewLine + "           NotifiedSubject, "
            QueryHeaders &= vbNewLine + "           NotifiedContent  "
            QueryHeaders &= vbNewLine + "FROM       NOTIFIER_History "
            ' The document ID and type are written straight into the text, so only rows matching
            ' both are loaded. With no ORDER BY, the item order is whatever the database returns.
            QueryHeaders &= vbNewLine + "WHERE      IDDocument = " & ID & " And "
            QueryHeaders &= vbNewLine + "           IDDocumentType = " & Type & " "

            Using SQL As New SQLCommand
                SQL.CommandText = QueryHeaders
                ' Each row read from the result yields exactly one HistoryItem. Missing values
                ' fall back to -1, Nothing or empty text as given in each read.
                While SQL.Read

                    ' Arguments follow HistoryItem's constructor order, not the SELECT column
                    ' order. For example, IDStatus is read fourth and becomes EventID, and
                    ' NotifiedContact becomes Recipient.
                    Add(New HistoryItem(SQL.ReadInt32("ID", -1),
                    SQL.ReadInt32("IDDocument", -1),
                    SQL.ReadInt32("IDDocumentType", -1),
                    SQL.ReadInt32("IDStatus", -1),
                    SQL.ReadDateTime("NotifyDate", Nothing),
                    SQL.ReadInt32("IDChannel", -1),
                    SQL.ReadInt32("IDLanguage", -1),
                    SQL.Reader("NotifiedContact", ""),
                    SQL.Reader("NotifiedSubject", ""),
                    SQL.Reader("NotifiedContent", "")))

                End While
            End Using
        Catch ex As Exception : Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Uloží záznam odeslané notifikace do interní evidence
    ''' </summary>
    ''' <param name="IDDocument">ID notifikovaného dokumenu</param>
    ''' <param name="IDDocumentType">Typ notifikovaného dokumenty</param>
    ''' <param name="EventID">Indikátor stavu</param>
    ''' <param name="Channel">Komunikační kanál</param>
    ''' <param name="IDLanguage">Jazyk obsahu zprávy</param>
    Public Shared Sub Save(IDDocument As Integer, IDDocumentType As NotifiedDocument, EventID As NotificationEvents, Channel As NotificationChannels, IDLanguage As Languages, Contact As String, Subject As String, Content As String)
        ' Errors are logged and swallowed, so a failed save is invisible to the caller.
        Try
            Using SQL As New SQLCommand
                Dim Query As String = ""
                Query += vbNewLine + "UPDATE     NOTIFIER_History "
                ' The timestamp comes from the database server clock through GetDate(), not from
                ' the calling machine.
                Query += vbNewLine + "SET        NotifyDate = GetDate(), "
                ' The text returned by AddParameter is spliced into the SQL in place of each
                ' value, and the value itself travels as a parameter.
                Query += vbNewLine + "           IDStatus=" & SQL.AddParameter("IDStatus", SqlDbType.Int, EventID) & ", "
                Query += vbNewLine + "           IDDocument=" & SQL.AddParameter("IDDocument", SqlDbType.Int, IDDocument) & ", "
                Query += vbNewLine + "           IDDocumentType=" & SQL.AddParameter("IDDocumentType", SqlDbType.Int, IDDocumentType) & ", "
                Query += vbNewLine + "           IDChannel=" & SQL.AddParameter("IDChannel", SqlDbType.Int, Channel) & ", "
                Query += vbNewLine + "           IDLanguage=" & SQL.AddParameter("IDLanguage", SqlDbType.Int, IDLanguage) & ", "
                ' Contact and subject are declared as NVarChar of size 100, while content is added
                ' without a size.
                Query += vbNewLine + "           NotifiedContact=" & SQL.AddParameter("NotifiedContact", SqlDbType.NVarChar, Contact, 100) & ","
                Query += vbNewLine + "           NotifiedSubject=" & SQL.AddParameter("NotifiedSubject", SqlDbType.NVarChar, Subject, 100) & ","
                Query += vbNewLine + "           NotifiedContent=" & SQL.AddParameter("NotifiedContent", SqlDbType.NVarChar, Content)
                ' AddRow runs while the text is being built, before ExecuteNonQuery. The UPDATE
                ' then fills the row whose ID it returned.
                Query += vbNewLine + "WHERE      ID=" & Database.Table.AddRow("NOTIFIER_History")
                SQL.CommandText = Query
                SQL.ExecuteNonQuery(3)
            End Using
        Catch ex As Exception : Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class

''' <summary>
''' Read-only record of one logged notification. Every property is set only by the constructor.
''' </summary>
Public Class HistoryItem

    ReadOnly Property ID As Integer = -1
    ReadOnly Property IDDocument As Integer = -1
    ReadOnly Property DocumentType As NotifiedDocument
    ReadOnly Property EventID As NotificationEvents
    ''' <summary>
    ''' Holds the default Date value when the row had no readable NotifyDate.
    ''' </summary>
    ReadOnly Property NotifyDate As Date
    ReadOnly Property Channel As NotificationChannels
    ReadOnly Property Language As Languages
    ReadOnly Property Recipient As String
    ReadOnly Property Subject As String
    ReadOnly Property Content As String

    Public Sub New(ID As Integer, IDDocument As Integer, DocumentType As NotifiedDocument, EventID As NotificationEvents, NotifyDate As Date, Channel As NotificationChannels, Language As Languages, Recipient As String, Subject As String, Content As String)
        Me.ID = ID
        Me.IDDocument = IDDocument
        Me.ID = ID
        Me.IDDocument = IDDocument
        Me.DocumentType = DocumentType
        Me.EventID = EventID
        Me.NotifyDate = NotifyDate
        Me.Channel = Channel
        Me.Language = Language
        Me.Recipient = Recipient
        Me.Subject = Subject
        Me.Content = Content
    End Sub

End Class
End Namespace
