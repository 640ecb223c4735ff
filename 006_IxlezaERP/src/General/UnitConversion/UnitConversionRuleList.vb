Imports System
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General

Namespace General.UnitConversion

    ''' <summary>
    ''' Holds rules keyed by ID and fills them from the database in ProcessInternal.
    ''' </summary>
    Public Class UnitConversionRuleList : Inherits ParallelList(Of Int32, UnitConversionRule)

#Region "Properties"
        Public Property IDs As List(Of Int32) = Nothing
#End Region

        Public Sub New(ByVal IDs As List(Of Int32))
            Me.IDs = IDs
        End Sub

        Protected Overrides Sub ProcessInternal()
            Try
                ' Each requested ID is seeded with a default rule first. An ID with no matching
                ' row therefore still appears, with CatalogItemID -1, both unit IDs -1 and both
                ' quantities 1.
                For Each it In IDs
                    TryAdd(it, New UnitConversionRule(it))
                Next

                Using SQL = New SQLClient.SQLCommand
                    Dim QryText = New Database.Query
                    QryText.Append("	SELECT		ID, ")
                    QryText.Append("				CatalogItemID, ")
                    QryText.Append("				UnitID1, ")
                    QryText.Append("				Quantity1, ")
                    QryText.Append("				UnitID2, ")
                    QryText.Append("				Quantity2 ")
                    QryText.Append("	FROM		GLOBAL_UnitConversionRules	with (nolock) ")
                    ' The query asks only for the keys seeded above.
                    QryText.Append("	WHERE		ID IN (SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList) & ")")
                    SQL.CommandText = QryText.Text
                    While SQL.Read
                        Dim IDRule = SQL.ReadInt32("ID", -1)
                        ' Skips the -1 fallback and any ID that was not seeded.
                        If IDRule > 0 AndAlso ContainsKey(IDRule) Then
                            Dim Rule = Me(IDRule)
                            Rule.CatalogItemID = SQL.ReadInt32("CatalogItemID", -1)
                            Rule.UnitID1 = SQL.ReadInt32("UnitID1", -1)
                            ' The quantity is read as a Double and then converted, and it falls
                            ' back to 0.0 rather than the default of 1.
                            Rule.Quantity1 = New Decimal(SQL.ReadDouble("Quantity1", 0.0))
                            Rule.UnitID2 = SQL.ReadInt32("UnitID2", -1)
                            Rule.Quantity2 = New Decimal(SQL.ReadDouble("Quantity2", 0.0))
                        End If
                    End While
                End Using
            Catch ex As Exception
                ' Errors are logged but not rethrown. Callers can therefore get rules still
                ' holding their defaults, which also happens when IDs is Nothing and the loop
                ' fails.
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class

End Namespace
