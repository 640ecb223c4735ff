' Finds items on recent delivery notes whose expiration date is near or already past, records them
' in a solver table with a workflow status and a note, and lists them as text events.
' TASK_CheckNewExpiredItems runs the pipeline: GetItemIDsWithExpiration selects candidates not yet
' recorded, SaveNewItems inserts them as ToSolve, and GetAllSolverItems reads the branch's
' non-ignored rows back and groups them by status. A solver row's ID is the item's ID, which is
' what the exclusion and the joins rely on. SetStatus, SetNote and Delete edit solver rows by ID
' list. The database methods log exceptions and return an empty result or do nothing instead of
' throwing.
Imports System.ComponentModel
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient


Namespace Documents
Public Class ExpiratedItemsSolver


#Region "Funkce"
    ''' <summary>
    ''' Takes the age window and the days-before-expiration margin from the global documents output
    ''' configuration and passes them to the full overload.
    ''' </summary>
    Public Shared Function GetItemIDsWithExpiration(ByVal SystemBranchID As Integer) As List(Of Integer)
        Return GetItemIDsWithExpiration(SystemBranchID, Config.Configuration(Of Config.Global.Documents.Output).O().MaxAgeOfDeliveryNotesInDaysWithExpiredItems, Config.Configuration(Of Config.Global.Documents.Output).O().DaysBeforeExpiration)
    End Function
    ''' <summary>
    ''' Returns IDs of items on the branch's non-internal type 2 delivery notes that fall inside the
    ''' age window and expire within the margin, soonest expiry first. For example, with
    ''' MaxAgeOfDeliveryNotesInDays = 30 and DaysBeforeExpiration = 7, a note dated 10 days ago
    ''' qualifies if its item expires on or before now + 7 days. A note dated 40 days ago does not
    ''' qualify. There is no lower bound, so items that have already expired are also returned.
    ''' </summary>
    Public Shared Function GetItemIDsWithExpiration(ByVal SystemBranchID As Integer, ByVal MaxAgeOfDeliveryNotesInDays As Integer, ByVal DaysBeforeExpiration As Integer) As List(Of Integer)
        Try
            Dim Result As New List(Of Integer)
            Using SC As New SQLCommand
                Dim Q As New Query()
                Q.Append("	SELECT		DOKLADY_Polozky.ID						ID ")
                Q.Append("	FROM		DOKLADY_Prijemky	with (nolock) ")
                ' Although this is a LEFT JOIN, the WHERE tests on DOKLADY_Polozky columns drop
                ' notes that have no items. They also drop items whose ExpirationTo is NULL,
                ' because a comparison with NULL is never true.
                Q.Append("	LEFT JOIN	DOKLADY_Polozky		with (nolock)	ON	DOKLADY_Polozky.ID_Prijemka = DOKLADY_Prijemky.ID ")
                Q.Append("	WHERE		DOKLADY_Prijemky.ID_Stredisko = " & SystemBranchID & " ")
                ' The comparison is strict and uses getdate() with its time of day. A note is
                ' accepted only if it is newer than exactly N days before this moment.
                Q.Append("			AND	DOKLADY_Prijemky.Datum > DATEADD(day, -1 * " & MaxAgeOfDeliveryNotesInDays & ", getdate()) ")
                Q.Append("			AND	DOKLADY_Prijemky.ID_Typ = 2 ")
                Q.Append("			AND DOKLADY_Prijemky.Je_Interni = 0 ")
                Q.Append("			AND DOKLADY_Polozky.ExpirationTo <= DATEADD(day, 1 * " & DaysBeforeExpiration & ", getdate()) ")
                ' Compares only year, month and day, so time of day is ignored. An item whose
                ' expiry falls on the same calendar day as the note date is skipped.
                Q.Append("			AND NOT (	Year(DOKLADY_Prijemky.Datum) = Year(DOKLADY_Polozky.ExpirationTo)  ")
                Q.Append("					AND Month(DOKLADY_Prijemky.Datum) = Month(DOKLADY_Polozky.ExpirationTo)  ")
                Q.Append("					AND Day(DOKLADY_Prijemky.Datum) = Day(DOKLADY_Polozky.ExpirationTo)  ")
                Q.Append("					) ")
                ' Items already present in the solver table are left out, so repeated runs add
                ' each item only once unless its solver row is deleted.
                Q.Append("			AND	DOKLADY_Polozky.ID NOT IN (SELECT ID FROM DOKLADY_Polozky_ExpiratedItemsSolver with (nolock)) ")
                Q.Append("	ORDER BY	DOKLADY_Polozky.ExpirationTo ")

                SC.CommandText = Q.Text
                While SC.Read()
                    Result.Add(SC.ReadInt32("ID"))
                End While

                ' Returning inside Using still disposes the command.
                Return Result
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' On failure the caller gets an empty list, so nothing new is saved for this run.
            Return New List(Of Integer)
        End Try
    End Function
    ''' <summary>
    ''' Adds one solver row per ID with Status ToSolve and an empty note. All INSERT statements are
    ''' batched into one command.
    ''' </summary>
    Public Shared Sub SaveNewItems(ByVal ItemIDs As List(Of Integer))
        Try
            ' An empty list exits early so no empty command is executed. A null list raises an
            ' exception here, which is caught and logged.
            If ItemIDs.Count = 0 Then Exit Sub

            Using SC As New SQLCommand

                Dim Q As Query = New Query()
                ' Each ID produces its own INSERT, so an ID that appears twice in the list is
                ' inserted twice.
                For Each TempID As Integer In ItemIDs
                    Q.Append("	INSERT INTO	DOKLADY_Polozky_ExpiratedItemsSolver (ID, Status, Note) ")
                    Q.Append("	SELECT		" & TempID & ", " & CInt(Status.ToSolve) & ", '' ")
                Next
                SC.CommandText = Q.Text
                SC.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and returns only the SELECT text; it does not run it. With WithConditions False there
    ''' is no WHERE clause, so rows from every branch are returned and IncludeIgnored has no effect.
    ''' Returns an empty string if building the text fails.
    ''' </summary>
    Public Shared Function SQLSelectAllSolverItems(ByVal SystemBranchID As Integer, ByVal IncludeIgnored As Boolean, ByVal WithConditions As Boolean) As String
        Try
            Dim Q As Query = New Query()
            Q.Append("	SELECT		DOKLADY_Polozky_ExpiratedItemsSolver.ID				ID, ")
            Q.Append("				DOKLADY_Polozky_ExpiratedItemsSolver.CreatedDate	CreatedDate, ")
            Q.Append("				DOKLADY_Polozky_ExpiratedItemsSolver.Status			Status, ")
            Q.AppendEnum(Of Status)("DOKLADY_Polozky_ExpiratedItemsSolver.Status", "StatusText").Comma()
            Q.Append("				DOKLADY_Polozky_ExpiratedItemsSolver.Note			Note, ")
            Q.Append("				DOKLADY_Polozky.ExpirationTo						ExpirationDate, ")
            ' CatalogItemID is the parent product for Zbozi items and the product itself for Sluzba
            ' items. It is -1 for other types or when there is no product.
            Q.Append("				CASE v_DOKLADY_Polozky_Vydej.ID_Typ ")
            ' The item type comes from the view, while the product row is joined through
            ' DOKLADY_Polozky.ID_Produkt.
            Q.Append("					WHEN " & CInt(DocumentItemType.Zbozi) & " THEN isnull(SKLAD_Produkty.ID_Parent, -1) ")
            Q.Append("					WHEN " & CInt(DocumentItemType.Sluzba) & " THEN isnull(SKLAD_Produkty.ID, -1) ")
            Q.Append("					ELSE -1	END										CatalogItemID, ")
            Q.Append("				v_DOKLADY_Polozky_Vydej.ID_Typ						TypeID, ")
            Q.AppendEnum(Of Ixleza.ElvaLia.Documents.DocumentItemType)("v_DOKLADY_Polozky_Vydej.ID_Typ", "TypeText").Comma()
            Q.Append("				v_DOKLADY_Polozky_Vydej.GroupCode					Code, ")
            Q.Append("				v_DOKLADY_Polozky_Vydej.BrandName					BrandName, ")
            Q.Append("				v_DOKLADY_Polozky_Vydej.Name						Name, ")
            Q.Append("				DOKLADY_Polozky.Mnozstvi_Vydej						Qty, ")
            ' The columns aliased as Customer take the note's ID_Dodavatel and its address names,
            ' so downstream they describe the note's counterparty.
            Q.Append("				DOKLADY_Prijemky.ID_Dodavatel						CustomerID, ")
            Q.Append("				DOKLADY_Prijemky.Adresa_ODB_Nazev					CustomerName, ")
            Q.Append("				DOKLADY_Prijemky.ID_Prijemce						CustomerBranchID, ")
            Q.Append("				DOKLADY_Prijemky.Adresa_PRJ_Nazev					CustomerBranchName, ")
            Q.Append("				DOKLADY_Prijemky.ID									DeliveryNoteID, ")
            Q.Append("				DOKLADY_Prijemky.Cislo								DeliveryNoteNumber, ")
            Q.Append("				DOKLADY.ID											DocumentID, ")
            Q.Append("				DOKLADY.Cislo_Dokladu								DocumentNumber ")
            Q.Append("	FROM		DOKLADY_Polozky_ExpiratedItemsSolver		with (nolock) ")
            ' All joins are LEFT, so a solver row is kept even when its item no longer exists; its
            ' detail columns then come back NULL.
            Q.Append("	LEFT JOIN	DOKLADY_Polozky				with (nolock)	ON	DOKLADY_Polozky.ID = DOKLADY_Polozky_ExpiratedItemsSolver.ID ")
            Q.Append("	LEFT JOIN	v_DOKLADY_Polozky_Vydej		with (nolock)	ON	v_DOKLADY_Polozky_Vydej.ID = DOKLADY_Polozky.ID ")
            Q.Append("	LEFT JOIN	SKLAD_Produkty				with (nolock)	ON	SKLAD_Produkty.ID = DOKLADY_Polozky.ID_Produkt ")
            Q.Append("	LEFT JOIN	DOKLADY_Prijemky			with (nolock)	ON	DOKLADY_Prijemky.ID = DOKLADY_Polozky.ID_Prijemka ")
            Q.Append("	LEFT JOIN	DOKLADY						with (nolock)	ON	DOKLADY.ID = DOKLADY_Polozky.ID_Doklad ")
            If WithConditions Then
                ' When the filter is active, it also removes solver rows whose note cannot be
                ' joined, since their ID_Stredisko is NULL.
                Q.Append("	WHERE		DOKLADY_Prijemky.ID_Stredisko = " & SystemBranchID & " ")
                If Not IncludeIgnored Then
                    ' Ignored rows are hidden unless IncludeIgnored is set. The enum is written as
                    ' its integer value.
                    Q.Append("		AND	DOKLADY_Polozky_ExpiratedItemsSolver.Status <> " & CInt(Status.Ignored) & " ")
                End If
            End If

            Return Q.Text
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Runs the filtered query and copies each row into an ExpiratedItemsSolverItem, keeping the
    ''' query's row order. Returns an empty list on any error.
    ''' </summary>
    Public Shared Function GetAllSolverItems(ByVal SystemBranchID As Integer, ByVal IncludeIgnored As Boolean) As List(Of ExpiratedItemsSolverItem)
        Try
            Dim Result As New List(Of ExpiratedItemsSolverItem)
            Using SC As New SQLCommand
                SC.CommandText = SQLSelectAllSolverItems(SystemBranchID, IncludeIgnored, True)
                While SC.Read()
                    Dim SingleItem As New ExpiratedItemsSolverItem
                    SingleItem.ID = SC.ReadInt32("ID")
                    SingleItem.CreatedDate = SC.ReadDateTime("CreatedDate", Nothing)
                    ' The stored integer is assigned to the Status enum property. A value outside
                    ' the enum still passes through unchanged.
                    SingleItem.Status = SC.ReadInt32("Status")
                    SingleItem.StatusText = SC.ReadString("StatusText")
                    SingleItem.Note = SC.ReadString("Note")
                    SingleItem.ExpirationDate = SC.ReadDateTime("ExpirationDate", Nothing)
                    SingleItem.CatalogItemID = SC.ReadInt32("CatalogItemID")
                    SingleItem.TypeID = SC.ReadInt32("TypeID")
                    SingleItem.TypeText = SC.ReadString("TypeText")
                    SingleItem.Code = SC.ReadString("Code")
                    SingleItem.BrandName = SC.ReadString("BrandName")
                    SingleItem.Name = SC.ReadString("Name")
                    ' Read as Double and converted to the item's Decimal Qty property.
                    SingleItem.Qty = SC.ReadDouble("Qty")
                    SingleItem.CustomerID = SC.ReadInt32("CustomerID")
                    SingleItem.CustomerName = SC.ReadString("CustomerName")
                    SingleItem.CustomerBranchID = SC.ReadInt32("CustomerBranchID")
                    SingleItem.CustomerBranchName = SC.ReadString("CustomerBranchName")
                    SingleItem.DeliveryNoteID = SC.ReadInt32("DeliveryNoteID")
                    SingleItem.DeliveryNoteNumber = SC.ReadString("DeliveryNoteNumber")
                    SingleItem.DocumentID = SC.ReadInt32("DocumentID")
                    SingleItem.DocumentNumber = SC.ReadString("DocumentNumber")
                    Result.Add(SingleItem)
                End While
                Return Result
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return New List(Of ExpiratedItemsSolverItem)
        End Try
    End Function
    ''' <summary>
    ''' Sets one status on every listed ID through a one-column bulk table that the subquery reads.
    ''' IDs without a solver row are ignored, and an empty list updates nothing.
    ''' </summary>
    Public Shared Sub SetStatus(ByVal ItemIDs As List(Of Integer), ByVal Status As Status)
        Try
            Using SC As New SQLCommand
                Dim Q As Query = New Query()
                Q.Append("	UPDATE		DOKLADY_Polozky_ExpiratedItemsSolver ")
                ' VB string concatenation writes the enum as its numeric value, matching the
                ' integer column.
                Q.Append("	SET			Status = " & Status & "	")
                Q.Append("	WHERE		ID IN (SELECT ID FROM " & SC.Bulk.Add1ColumnTable("IDs", "ID", ItemIDs) & ") ")
                SC.CommandText = Q.Text
                SC.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Shared Sub SetNote(ByVal ItemIDs As List(Of Integer), ByVal Note As String)
        Try
            Using SC As New SQLCommand
                ' The bulk table is registered before the text is built, so its name can be placed
                ' into the WHERE clause.
                Dim BulkTable As String = SC.Bulk.Add1ColumnTable("IDs", "ID", ItemIDs)
                Dim Q As Query = New Query()
                Q.Append("	UPDATE		DOKLADY_Polozky_ExpiratedItemsSolver ")
                ' The note is sent as an NVarChar parameter rather than spliced into the SQL text.
                Q.Append("	SET			Note = " & SC.AddParameter("Note", SqlDbType.NVarChar, Note) & " ")
                Q.Append("	WHERE		ID IN (SELECT ID FROM " & BulkTable & ") ")
                SC.CommandText = Q.Text
                SC.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the listed solver rows. A removed item that still meets the selection rules is
    ''' picked up again as ToSolve on the next check.
    ''' </summary>
    Public Shared Sub Delete(ByVal ItemIDs As List(Of Integer))
        Try
            Using SC As New SQLCommand
                Dim Q As Query = New Query()
                Q.Append("	DELETE FROM	DOKLADY_Polozky_ExpiratedItemsSolver ")
                Q.Append("	WHERE		ID IN (SELECT ID FROM " & SC.Bulk.Add1ColumnTable("IDs", "ID", ItemIDs) & ") ")
                SC.CommandText = Q.Text
                SC.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


#End Region 'Funkce

#Region "Kontroly"
    ''' <summary>
    ''' Saves newly found items for the branch, then emits a text report of the branch's solver
    ''' rows, grouped as to solve, in process and solved. The last two groups are optional. Start
    ''' and end markers bracket the output.
    ''' </summary>
    Public Shared Sub TASK_CheckNewExpiredItems(ByVal SystemBranchID As Integer, ByVal ShowItemsInProcess As Boolean, ByVal ShowItemsSolved As Boolean)
        Try
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "Checking new expired items - Beginning")

            '--- 1. Získání položek
            Dim NewItemIDs As List(Of Integer) = GetItemIDsWithExpiration(SystemBranchID)
            ' Must run before GetAllSolverItems so that the items added now appear in the listing.
            SaveNewItems(NewItemIDs)

            ' Reports the number of candidates found. This number is shown even if SaveNewItems
            ' failed and only logged.
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, NewItemIDs.Count & " new items has been added for solving.")
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "")

            '--- 2. Výpis všech položek pro řešení
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "Current list of items:")
            ' IncludeIgnored is False, so Ignored items never reach the report.
            Dim Items As List(Of ExpiratedItemsSolverItem) = GetAllSolverItems(SystemBranchID, False)
            Dim StringsToSolve As New List(Of String)
            Dim StringsInProcess As New List(Of String)
            Dim StringsSolved As New List(Of String)
            For Each SingleItem As ExpiratedItemsSolverItem In Items
                ' A per-item Try means one bad row only emits an error event and the loop
                ' continues.
                Try
                    Dim TempString As String = ""

                    '--- 2.1. Číslo dokladu
                    TempString &= "Exp. date: " & SingleItem.ExpirationDate.ToString(ElvaLia.Culture.DateTime.ShortDateTime) & ", "
                    ' Each line is built as expiry date, delivery note number, optional document
                    ' number, counterparty, then goods, separated by ", ".
                    TempString &= "DL: " & SingleItem.DeliveryNoteNumber & ", "

                    ' The document number is added only when a positive document ID was read.
                    If SingleItem.DocumentID > 0 Then
                        TempString &= "FA: " & SingleItem.DocumentNumber & ", "
                    End If

                    '--- 2.2. Dodavatel
                    TempString &= SingleItem.CustomerName & If(SingleItem.CustomerName <> SingleItem.CustomerBranchName, " (" & SingleItem.CustomerBranchName & ")", "") & ", "

                    '--- 2.3. Dodané zboží
                    If SingleItem.TypeID = DocumentItemType.Zbozi Then
                        ' Goods lines add brand and code, giving a tail like "TypeText: 2x Brand
                        ' Code Name". Other types show only quantity and name.
                        TempString &= SingleItem.TypeText & ": " & SingleItem.Qty & "x " & SingleItem.BrandName & " " & SingleItem.Code & " " & SingleItem.Name
                    Else
                        TempString &= SingleItem.TypeText & ": " & SingleItem.Qty & "x " & SingleItem.Name
                    End If

                    '--- 2.4. Uložení na příslušný řádek
                    Select Case SingleItem.Status
                        ' A status not matched by any Case, such as Ignored, places the line in no
                        ' group, so it is never printed.
                        Case Status.ToSolve
                            StringsToSolve.Add(TempString)
                        Case Status.InProcess
                            StringsInProcess.Add(TempString)
                        Case Status.Solved
                            StringsSolved.Add(TempString)
                    End Select
                Catch ex As Exception
                    Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._errinfo, "--- Error while reading item.")
                End Try
            Next

            '--- 2.5. Výpis uložených hodnot
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "--- Items to solve:")
            For Each TempString As String In StringsToSolve
                Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "------ " & TempString)
            Next
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "")

            ' The to-solve group above is always printed; this group prints only when requested.
            If ShowItemsInProcess Then
                Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "--- Items in process:")
                For Each TempString As String In StringsInProcess
                    Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "------ " & TempString)
                Next
                Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "")
            End If

            If ShowItemsSolved Then
                Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "--- Items solved:")
                For Each TempString As String In StringsSolved
                    Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "------ " & TempString)
                Next
                Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "")
            End If
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            ' Runs in Finally, so the end marker appears even after a logged failure.
            Ixleza.ERP.Beacon.Controler.UIPrivate.AddEvent(Ixleza.ERP.Beacon.EventsPrivate._textinfo, "Checking new expired items - End")
        End Try
    End Sub
#End Region 'Kontroly

    ''' <summary>
    ''' Workflow states stored as integers in the solver table's Status column. The Description
    ''' texts are shown through the StatusText column.
    ''' </summary>
    Public Enum Status
        <Description("K řešení")>
        ToSolve = 0
        <Description("Ignorováno")>
        Ignored = 1
        <Description("Řeší se")>
        InProcess = 2
        <Description("Vyřešeno")>
        Solved = 3
    End Enum

    ''' <summary>
    ''' Holds one solver row joined with its item, note and document details, filled by
    ''' GetAllSolverItems. The -1 and empty-string defaults mark values that were never read.
    ''' </summary>
    Public Class ExpiratedItemsSolverItem
        Public Property ID As Integer = -1
        Public Property CreatedDate As Date = Nothing
        Public Property Status As Status = Status.ToSolve
        Public Property StatusText As String = ""
        Public Property Note As String = ""
        Public Property ExpirationDate As Date = Nothing
        Public Property CatalogItemID As Integer = -1
        Public Property TypeID As DocumentItemType = DocumentItemType.Zbozi
        Public Property TypeText As String = ""
        Public Property Code As String = ""
        Public Property BrandName As String = ""
        Public Property Name As String = ""
        ''' <summary>
        ''' Decimal here, although the reader fills it from a Double.
        ''' </summary>
        Public Property Qty As Decimal = 0
        Public Property CustomerID As Integer = -1
        Public Property CustomerName As String = ""
        Public Property CustomerBranchID As Integer = -1
        Public Property CustomerBranchName As String = ""
        Public Property DeliveryNoteID As Integer = -1
        Public Property DeliveryNoteNumber As String = ""
        Public Property DocumentID As Integer = -1
        Public Property DocumentNumber As String = ""
    End Class

End Class
End Namespace
