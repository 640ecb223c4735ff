Imports System
Imports Ixleza.ElvaLia

Namespace General.UnitConversion

    Public Class UnitConversionRule

#Region "Properties"
        ''' <summary>
        ''' An ID of 0 or less marks a rule not yet stored. SaveUnitConversionRule only updates an
        ''' existing row in place when ID is above 0.
        ''' </summary>
        Property ID As Int32 = -1
        Property CatalogItemID As Int32 = -1
        Property UnitID1 As Int32 = -1
        ''' <summary>
        ''' Each quantity belongs to the unit with the same number. Both default to 1, so a rule
        ''' with unset quantities stores 1 and 1.
        ''' </summary>
        Property Quantity1 As Decimal = 1
        Property UnitID2 As Int32 = -1
        Property Quantity2 As Decimal = 1
#End Region

        Public Sub New()
            ID = -1
        End Sub

        Public Sub New(ByVal ID As Int32)
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' The rule is stamped with the catalog item before saving, so the duplicate-pair DELETE in
        ''' SaveUnitConversionRule looks only at that item's rules.
        ''' </summary>
        Public Sub Save(ByVal CatalogItemID As Int32)
            Me.CatalogItemID = CatalogItemID
            SaveUnitConversionRule(Me)
        End Sub

        ''' <summary>
        ''' Saves the rule as one SQL batch: a DELETE, then an UPDATE. Afterwards the catalog item
        ''' holds only the saved row for this pair of units, because (3,7) and (7,3) count as the
        ''' same pair. Exceptions are logged and then rethrown.
        ''' </summary>
        Public Shared Sub SaveUnitConversionRule(ByVal Rule As UnitConversionRule)
            Using SQL = New SQLClient.SQLCommand
                Try
                    Dim QryText = New Database.Query
                    ' Existing rule example: ID 12 for item 5 with units 3 and 7 first deletes the
                    ' other rows of item 5 that link 3 and 7 in either order, sparing row 12. It
                    ' then rewrites row 12 with the current values.
                    If Rule.ID > 0 Then
                        QryText.Append("	DELETE FROM	GLOBAL_UnitConversionRules	")
                        QryText.Append("	WHERE		CatalogItemID = " & SQL.AddParameter("CatalogItemID", SqlDbType.Int, Rule.CatalogItemID))
                        QryText.Append("			AND	(	(		UnitID1 = " & SQL.AddParameter("UnitID1", SqlDbType.Int, Rule.UnitID1))
                        QryText.Append("						AND	UnitID2 = " & SQL.AddParameter("UnitID2", SqlDbType.Int, Rule.UnitID2))
                        QryText.Append("					) OR ")
                        ' The two parameters are swapped here so that the condition matches the
                        ' same pair stored in reverse order.
                        QryText.Append("					(		UnitID1 = " & SQL.AddParameter("UnitID2", SqlDbType.Int, Rule.UnitID2))
                        QryText.Append("						AND	UnitID2 = " & SQL.AddParameter("UnitID1", SqlDbType.Int, Rule.UnitID1))
                        QryText.Append("					) ")
                        QryText.Append("				) ")
                        ' Excluding the rule's own ID keeps the DELETE from removing the row that
                        ' the following UPDATE writes to.
                        QryText.Append("			AND ID <> " & SQL.AddParameter("ID", SqlDbType.Int, Rule.ID) & " ")
                        QryText.Append("	 ")
                        QryText.Append("	UPDATE		GLOBAL_UnitConversionRules	")
                        QryText.Append("	SET			CatalogItemID = " & SQL.AddParameter("CatalogItemID", SqlDbType.Int, Rule.CatalogItemID) & ", ")
                        QryText.Append("				UnitID1 = " & SQL.AddParameter("UnitID1", SqlDbType.Int, Rule.UnitID1) & ", ")
                        QryText.Append("				Quantity1 = " & SQL.AddParameter("Quantity1", SqlDbType.Decimal, Rule.Quantity1) & ", ")
                        QryText.Append("				UnitID2 = " & SQL.AddParameter("UnitID2", SqlDbType.Int, Rule.UnitID2) & ", ")
                        QryText.Append("				Quantity2 = " & SQL.AddParameter("Quantity2", SqlDbType.Decimal, Rule.Quantity2) & " ")
                        QryText.Append("	WHERE		ID = " & SQL.AddParameter("ID", SqlDbType.Int, Rule.ID) & " ")
                    Else
                        ' New rule: every existing row of this item for the pair, in either order,
                        ' is removed with no ID excluded, so the new values replace them.
                        QryText.Append("	DELETE FROM	GLOBAL_UnitConversionRules	")
                        QryText.Append("	WHERE		CatalogItemID = " & SQL.AddParameter("CatalogItemID", SqlDbType.Int, Rule.CatalogItemID))
                        QryText.Append("			AND	(	(		UnitID1 = " & SQL.AddParameter("UnitID1", SqlDbType.Int, Rule.UnitID1))
                        QryText.Append("						AND	UnitID2 = " & SQL.AddParameter("UnitID2", SqlDbType.Int, Rule.UnitID2))
                        QryText.Append("					) OR ")
                        QryText.Append("					(		UnitID1 = " & SQL.AddParameter("UnitID2", SqlDbType.Int, Rule.UnitID2))
                        QryText.Append("						AND	UnitID2 = " & SQL.AddParameter("UnitID1", SqlDbType.Int, Rule.UnitID1))
                        QryText.Append("					) ")
                        QryText.Append("				) ")
                        QryText.Append("	 ")
                        QryText.Append("	UPDATE		GLOBAL_UnitConversionRules	")
                        QryText.Append("	SET			CatalogItemID = " & SQL.AddParameter("CatalogItemID", SqlDbType.Int, Rule.CatalogItemID) & ", ")
                        QryText.Append("				UnitID1 = " & SQL.AddParameter("UnitID1", SqlDbType.Int, Rule.UnitID1) & ", ")
                        QryText.Append("				Quantity1 = " & SQL.AddParameter("Quantity1", SqlDbType.Decimal, Rule.Quantity1) & ", ")
                        QryText.Append("				UnitID2 = " & SQL.AddParameter("UnitID2", SqlDbType.Int, Rule.UnitID2) & ", ")
                        QryText.Append("				Quantity2 = " & SQL.AddParameter("Quantity2", SqlDbType.Decimal, Rule.Quantity2) & " ")
                        ' The target row ID comes from Database.Table.AddRow, which is called
                        ' while the text is built, before the batch runs. This method never
                        ' assigns that ID back to Rule.ID.
                        QryText.Append("	WHERE		ID = " & SQL.AddParameter("ID", SqlDbType.Int, Database.Table.AddRow("GLOBAL_UnitConversionRules")) & " ")
                    End If

                    SQL.CommandText = QryText.Text
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Throw
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Returns the IDs of the rules whose CatalogItemID is in the given list. The list goes
        ''' through SQL.Bulk.Add1ColumnTable and is matched with a subquery instead of literal
        ''' values. The NOLOCK hint allows uncommitted rows to be read.
        ''' </summary>
        Public Shared Function GetUnitConversionRuleIDsByCatalogItems(ByVal CatalogItemIDs As List(Of Int32)) As List(Of Int32)
            Dim RuleIDs As List(Of Int32)
            Using SQL = New SQLClient.SQLCommand
                Try
                    Dim QryText = New Database.Query
                    QryText.Append("	SELECT		ID ")
                    QryText.Append("	FROM		GLOBAL_UnitConversionRules		with (nolock) ")
                    QryText.Append("	WHERE		CatalogItemID IN (SELECT CatalogItemID FROM " & SQL.Bulk.Add1ColumnTable("CatalogItemIDs", "CatalogItemID", CatalogItemIDs) & ") ")
                    SQL.CommandText = QryText.Text
                    RuleIDs = SQL.ExecuteList
                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    RuleIDs = New List(Of Int32)
                    Throw
                End Try
            End Using
            Return RuleIDs
        End Function

        ''' <summary>
        ''' Wraps the single ID in a one-item list so both delete paths share the same statement.
        ''' </summary>
        Public Shared Sub DeleteUnitConversionRule(ByVal RuleID As Int32)
            DeleteUnitConversionRules(New List(Of Int32)({RuleID}))
        End Sub

        ''' <summary>
        ''' Removes every rule whose ID is in the list with one DELETE statement. Errors are logged
        ''' and rethrown.
        ''' </summary>
        Public Shared Sub DeleteUnitConversionRules(ByVal RuleIDs As List(Of Int32))
            Using SQL = New SQLClient.SQLCommand
                Try
                    Dim QryText = New Database.Query
                    QryText.Append("	DELETE FROM	GLOBAL_UnitConversionRules	")
                    QryText.Append("	WHERE		ID IN (SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", RuleIDs) & ") ")
                    SQL.CommandText = QryText.Text
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Throw
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Refills the caller's dictionary in place, mapping each trimmed, upper-cased Val_2 of the
        ''' a_Ciselnik rows with CiselnikID 20 to that row's ID. The dictionary is emptied before
        ''' the query runs, so it is left empty or partly filled if the read fails.
        ''' </summary>
        Public Shared Sub FillCiselnikMJIDleZkratky(ByRef CiselnikMJIDleZkratky As Dictionary(Of String, Int32))
            Try
                CiselnikMJIDleZkratky.Clear()
                Using SQL = New SQLClient.SQLCommand
                    ' In SQL Server, LEN ignores trailing spaces, so values made only of spaces
                    ' are excluded.
                    SQL.CommandText = " SELECT Val_2 as Zkratka, ID  FROM [a_Ciselnik] with (nolock)  WHERE CiselnikID=20 AND LEN(Val_2)>0 "
                    While SQL.Read
                        ' Because keys are normalised, " kg" and "KG" collide. The first row read
                        ' keeps its ID and later duplicates are skipped. The ID falls back to -1.
                        If Not CiselnikMJIDleZkratky.ContainsKey(SQL.ReadString("Zkratka", "").Trim.ToUpper) Then CiselnikMJIDleZkratky.Add(SQL.ReadString("Zkratka", "").Trim.ToUpper, SQL.ReadInt32("ID", -1))
                    End While
                End Using

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

    End Class

End Namespace
