' Reads and writes retail price rules and their price-band items in the PRICES_RetailPriceRule and
' PRICES_RetailPriceRule_Items tables. RetailPrice.Rules lists every rule ID and builds a
' RetailPriceRule for each, and each of those loads its own name. A rule's Items getter likewise
' lists item IDs and lets each RetailPriceRuleItem load its own row. Writing goes the other way:
' assigning Items deletes the rule's item rows and saves each item back. RetailPriceRuleItem.Save
' inserts a row first when ID is -1 and then updates every column, and database errors are logged
' rather than thrown.
Namespace Prices.Product
    Public Class RetailPrice

        ''' <summary>
        ''' Each access runs one query for the IDs plus one query per rule in the RetailPriceRule
        ''' constructor, and returns a new list.
        ''' </summary>
        Public Shared ReadOnly Property Rules As List(Of RetailPriceRule)
            Get
                Dim result As New List(Of RetailPriceRule)
                Using sc As New ElvaLia.SQLClient.SQLCommand
                    sc.CommandText = "SELECT ID FROM PRICES_RetailPriceRule with (nolock) "

                    While sc.Read
                        result.Add(New RetailPriceRule(sc.ReadInt32("ID", -1)))
                    End While

                End Using
                Return result
            End Get
        End Property


    End Class

    Public Class RetailPriceRule

        Public ReadOnly Property ID As Integer = -1

        Public Property Name As String = ""
        ''' <summary>
        ''' If no row matches, ID is still set and Name stays empty; the selected column expression
        ''' comes from SQLTranslator.TSQLDynamic("RuleName").
        ''' </summary>
        Sub New(ID As Integer)
            Try
                Me.ID = ID
                Using su As New ElvaLia.SQLClient.SQLCommand()
                    su.CommandText = "SELECT " & Culture.Translation.SQLTranslator.TSQLDynamic("RuleName") &
                        " as RuleName  FROM " &
                        "PRICES_RetailPriceRule with (nolock) WHERE ID=" & ID
                    If su.Read Then
                        Name = su.ReadString("RuleName")
                    End If
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' The getter queries afresh on each access, so editing the returned list changes nothing
        ''' in the database; only assigning a list through the setter writes.
        ''' </summary>
        Public Property Items As List(Of RetailPriceRuleItem)
            Get
                Dim result As New List(Of RetailPriceRuleItem)
                Using sc As New ElvaLia.SQLClient.SQLCommand
                    sc.CommandText = "SELECT ID FROM PRICES_RetailPriceRule_Items with (nolock) WHERE IDRule=" & Me.ID.ToString

                    While sc.Read
                        result.Add(New RetailPriceRuleItem(sc.ReadInt32("ID", -1)))
                    End While

                End Using
                Return result
            End Get
            Set(value As List(Of RetailPriceRuleItem))

                ClearItems()
                For Each it As RetailPriceRuleItem In value
                    ' Every item is re-pointed to this rule, whatever IDRule it had.
                    ' Items whose rows were just cleared get a new row on Save.
                    If it.IDRule = ID Then it.ID = -1
                    it.IDRule = ID
                    ' Save logs its own errors, so one failing item does not stop the remaining
                    ' items from being saved.
                    it.Save()
                Next
            End Set
        End Property


        ''' <summary>
        ''' Returns True whenever the command runs without an exception, including when the rule had
        ''' no items.
        ''' </summary>
        Public Shared Function ClearItems(ID As Integer) As Boolean
            Try
                Using sc As New ElvaLia.SQLClient.SQLCommand
                    sc.CommandText &= vbNewLine & "DELETE  FROM PRICES_RetailPriceRule_Items WHERE IDRule=" & ID
                    sc.ExecuteNonQuery(2)
                    Return True
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        Public Function ClearItems() As Boolean
            Return ClearItems(ID)
        End Function


        Public Shared Function Delete(ID As Integer) As Boolean
            Try
                Using sc As New ElvaLia.SQLClient.SQLCommand
                    ' The rule row and all its item rows are removed in one command batch.
                    sc.CommandText &= vbNewLine & "DELETE  FROM PRICES_RetailPriceRule WHERE ID=" & ID
                    sc.CommandText &= vbNewLine & "DELETE  FROM PRICES_RetailPriceRule_Items WHERE IDRule=" & ID
                    sc.ExecuteNonQuery(2)
                    Return True
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        Public Function Delete() As Boolean
            Return Delete(ID)
        End Function

    End Class

    Public Class RetailPriceRuleItem

        Public Property ID As Integer = -1
        Public Property IDRule As Integer = -1
        Public Property PriceFrom As Double = 0
        ''' <summary>
        ''' Nothing when the PriceTo column is NULL, and Save writes Nothing back as NULL.
        ''' </summary>
        Public Property PriceTo As Double? = Nothing

        Public Property ProfitPercent As Double = 0
        ''' <summary>
        ''' If no row matches the ID, the object keeps its default values apart from ID.
        ''' </summary>
        Sub New(ID As Integer)
            Try
                Me.ID = ID
                Using sc As New ElvaLia.SQLClient.SQLCommand
                    sc.CommandText = "SELECT * FROM PRICES_RetailPriceRule_Items with (nolock) WHERE ID=" & ID
                    If sc.Read Then
                        IDRule = sc.ReadInt32("IDRule")
                        PriceFrom = sc.ReadDouble("PriceFrom", 0)
                        If sc.Reader("PriceTo") IsNot DBNull.Value Then
                            PriceTo = sc.ReadDouble("PriceTo")
                        End If
                        ProfitPercent = sc.ReadDouble("ProfitPercent", 0)

                    End If
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        Sub New(IDRule As Integer, PriceFrom As Double, PriceTo As Double?, ProfitPercent As Double)
            ' ID -1 makes the first Save insert a new row.
            ID = -1
            Me.IDRule = IDRule
            Me.PriceFrom = PriceFrom
            Me.PriceTo = PriceTo
            Me.ProfitPercent = ProfitPercent
        End Sub

        Public Sub Save()
            Try
                If ID = -1 Then
                    ' A new row is created first and its ID kept, so the UPDATE below targets an
                    ' existing row; if the UPDATE then fails, the kept ID makes a later Save
                    ' update that row instead of adding another.
                    ID = Database.Table.AddRow("PRICES_RetailPriceRule_Items")
                End If
                Using sc As New ElvaLia.SQLClient.SQLCommand
                    sc.CommandText = " "
                    sc.CommandText &= vbNewLine & "UPDATE  PRICES_RetailPriceRule_Items "
                    sc.CommandText &= vbNewLine & "SET     IDRule=" & sc.AddParameter("IDRule", SqlDbType.Int, IDRule)
                    sc.CommandText &= vbNewLine & "        ,PriceFrom=" & sc.AddParameter("PriceFrom", SqlDbType.Decimal, PriceFrom)
                    ' The If operator needs one result type for DBNull.Value and the nullable
                    ' value, so PriceTo is cast to Object.
                    sc.CommandText &= vbNewLine & "        ,PriceTo=" & sc.AddParameter("PriceTo", SqlDbType.Decimal, If(PriceTo Is Nothing, DBNull.Value, CType(PriceTo, Object)))
                    sc.CommandText &= vbNewLine & "        ,ProfitPercent=" & sc.AddParameter("ProfitPercent", SqlDbType.Decimal, ProfitPercent)
                    sc.CommandText &= vbNewLine & "WHERE ID=" & ID
                    sc.ExecuteNonQuery(3)
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class
End Namespace
