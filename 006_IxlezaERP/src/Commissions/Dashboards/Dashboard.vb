Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Commissions

Namespace Commissions.Dashboards
    ''' <summary>
    ''' Commission dashboard for one user: personal commissions plus the user's share of team
    ''' commissions, one item per month. Base and foreign currency are both the default currency.
    ''' </summary>
    Public Class EmployeeDashboard
        Inherits Dashboard
        ''' <summary>
        ''' Averages the monthly totals but counts only months whose SummaryValue is not zero, so
        ''' empty months do not pull the figure down. Example: months of 100, 0 and 200 give 300 / 2
        ''' = 150, not 100.
        ''' </summary>
        Public ReadOnly Property MonthlyAverageValue As Double
            Get
                Dim Items As Integer = 0
                Dim Value As Double = 0

                ' A month whose entries cancel out to exactly 0 is also left out of the count, the
                ' same as a month with no entries at all.
                For Each itm As DashboardItem In Me.Items.Values
                    If itm.SummaryValue <> 0.00 Then
                        Value += itm.SummaryValue
                        Items += 1
                    End If
                Next
                ' This guard handles a dashboard with no slots or only zero months, which returns
                ' 0. Without it the result would be 0 / 0, and Double division gives NaN there
                ' instead of raising an error.
                If Items > 0 Then Return Value / Items
                Return 0.00
            End Get
        End Property
        ''' <summary>
        ''' Follows the same rule as MonthlyAverageValue but reads each month's SummaryValueForeign.
        ''' A month can count toward one average and not the other when only one of its two values
        ''' is zero.
        ''' </summary>
        Public ReadOnly Property MonthlyAverageValueForeign As Double
            Get
                Dim Items As Integer = 0
                Dim Value As Double = 0

                For Each itm As DashboardItem In Me.Items.Values
                    If itm.SummaryValueForeign <> 0.00 Then
                        Items += 1
                        Value += itm.SummaryValueForeign
                    End If
                Next
                If Items > 0 Then Return Value / Items
                Return 0.00
            End Get
        End Property
        ''' <summary>
        ''' Sums every slot, zero months included. Up to rounding, it equals MonthlyAverageValue
        ''' times the number of nonzero months. Example: 100, 0 and 200 give 300, which is 150 × 2.
        ''' </summary>
        Public ReadOnly Property SummaryValue As Double
            Get
                Dim Value As Double = 0
                For Each itm As DashboardItem In Me.Items.Values
                    Value += itm.SummaryValue
                Next
                Return Value
            End Get
        End Property
        ''' <summary>
        ''' Works like SummaryValue but adds up SummaryValueForeign. An empty Items collection gives
        ''' 0.
        ''' </summary>
        Public ReadOnly Property SummaryValueForeign As Double
            Get
                Dim Value As Double = 0
                For Each itm As DashboardItem In Me.Items.Values
                    Value += itm.SummaryValueForeign
                Next
                Return Value
            End Get
        End Property
        ''' <summary>
        ''' Builds a new collection on every read, grouping the subitems of all months by
        ''' ProductCode. A product that appears in several months ends up in one list. Adding or
        ''' removing keys in the returned collection does not change Items, because the grouping is
        ''' rebuilt each time.
        ''' </summary>
        Public ReadOnly Property ItemsByProduct As SortedList(Of String, List(Of DashboardSubitem))
            Get
                ' Keys come back sorted by the default string comparer, which compares by the
                ' current culture, not by ordinal value.
                Dim Ret As New SortedList(Of String, List(Of DashboardSubitem))
                For Each item As DashboardItem In Me.Items.Values
                    For Each itm As DashboardSubitem In item.SubItems
                        ' The first subitem for a code creates that code's list and later ones
                        ' append to it. Within a list, the order follows the iteration over
                        ' Items.Values and then each month's SubItems.
                        If Ret.ContainsKey(itm.ProductCode) Then

                            Ret(itm.ProductCode).Add(itm)
                        Else
                            Ret.Add(itm.ProductCode, New List(Of DashboardSubitem))
                            Ret(itm.ProductCode).Add(itm)
                        End If
                    Next
                Next

                Return Ret
            End Get
        End Property
        ''' <summary>
        ''' Groups the same way as ItemsByProduct but keys by CustomerName. Subitems with equal
        ''' names from different months or documents land in the same list.
        ''' </summary>
        Public ReadOnly Property ItemsByCustomer As SortedList(Of String, List(Of DashboardSubitem))
            Get
                Dim Ret As New SortedList(Of String, List(Of DashboardSubitem))
                For Each item As DashboardItem In Me.Items.Values
                    For Each itm As DashboardSubitem In item.SubItems
                        If Ret.ContainsKey(itm.CustomerName) Then
                            Ret(itm.CustomerName).Add(itm)
                        Else
                            Ret.Add(itm.CustomerName, New List(Of DashboardSubitem))
                            Ret(itm.CustomerName).Add(itm)
                        End If
                    Next
                Next

                Return Ret
            End Get
        End Property
        ''' <summary>
        ''' IDUser is matched against the commission beneficiary in the direct pass and against
        ''' TeamMembers.IDUser in the team pass.
        ''' </summary>
        Public Sub New(ByVal IDUser As Integer, ByVal HistoryMonths As Integer)
            ' These fields must be set before LoadData, which reads HistoryMonths and
            ' IDBeneficiary. Data is loaded here in the constructor; load errors are logged, not
            ' thrown.
            Me.IDBeneficiary = IDUser
            Me.CurrencyBase = Culture.Currency.Info
            Me.CurrencyForeign = Culture.Currency.Info
            Me.HistoryMonths = HistoryMonths
            Me.LoadData()
        End Sub
        ''' <summary>
        ''' Creates the month slots first, then runs two queries on one command object: commissions
        ''' assigned directly to the user, then team commissions for teams where the user is a
        ''' member. Each amount is converted by its document's rate before it is stored. Rows whose
        ''' year and month match no slot are discarded.
        ''' </summary>
        Private Sub LoadData()
            Try
                Using SQL As New SQLClient.SQLCommand
                    ' Holds the reader for the direct query and is later reassigned to the reader
                    ' for the team query.
                    Dim SQLRet As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Dim Sql_command As String = ""
                    ' Start of the query window. The query moves it to the first day of that
                    ' month.
                    Dim ValidFromDate As Date = Date.Now.AddMonths(Me.HistoryMonths * -1)
                    'Inicializace polozek
                    For I = 0 To Me.HistoryMonths - 1
                        Dim DT As Date = Date.Now.AddMonths(I * -1)
                        ' Key format is year_month with zero padding, e.g. month 3 becomes "03".
                        ' It must match the key built from query rows, or those rows are dropped.
                        Dim K As String = DT.Year.ToString("#0000") & "_" & DT.Month.ToString("#00")
                        Dim IT As New DashboardItem(Me, DT.Year, DT.Month)
                        ' If HistoryMonths is 0 or negative the loop never runs, no slot exists
                        ' and every query row is later discarded.
                        Me.Items.Add(K, IT)
                    Next

                    'Nacteni dat 
                    Sql_command = ""
                    ' Each result row is one commission on one document item, together with its
                    ' document's date, rate and contact.
                    Sql_command &= vbNewLine & "SELECT	Commissions.ID, "
                    Sql_command &= vbNewLine & "       Doklady.ID as IDDocument, "
                    ' Documents without a contact get partner ID -1. A missing rate counts as 1,
                    ' so the amount passes through unconverted.
                    Sql_command &= vbNewLine & "       isnull(Doklady.ID_Kontakt,-1) as IDPartner, "
                    Sql_command &= vbNewLine & "       isnull(Doklady.Kurz2,1.0000)  as ExRate ,"
                    Sql_command &= vbNewLine & "		year(Doklady.Datum) as PeriodYear , "
                    Sql_command &= vbNewLine & "		month(Doklady.Datum) as PeriodMonth , "
                    ' Partner name, followed by the item note in parentheses when the note is not
                    ' empty. The name is empty when the contact is missing.
                    Sql_command &= vbNewLine & "       CASE WHEN Len(isnull(Polozky.Poznamka,'')) > 0 THEN isnull(Partneri.Nazev,'') + ' (' + Polozky.Poznamka + ')' "
                    Sql_command &= vbNewLine & "		ELSE isnull(Partneri.Nazev,'') END as PartnerName , "
                    Sql_command &= vbNewLine & "		isnull(Produkty.Kod_Zbozi,'') as ProductCode, "
                    Sql_command &= vbNewLine & "		isnull(Produkty.Nazev_2,'') as ProductName, "
                    Sql_command &= vbNewLine & "		isnull(Polozky.Mnozstvi_Vydej,0.00) as Qty , "
                    Sql_command &= vbNewLine & "		Commissions.ValuePercentResolved , "
                    Sql_command &= vbNewLine & "		Commissions.ValueAmountResolvedForeign, "
                    Sql_command &= vbNewLine & "		Commissions.IDCurrency  "
                    ' The inner joins keep only document items that have a row from
                    ' fn_CommissionDocumentItem. The left joins keep items that have no product or
                    ' contact, and isnull then turns their names and code into ''.
                    Sql_command &= vbNewLine & "FROM	DOKLADY  "
                    Sql_command &= vbNewLine & "		JOIN "
                    Sql_command &= vbNewLine & "		DOKLADY_Polozky Polozky ON Doklady.ID = Polozky.ID_Doklad  "
                    Sql_command &= vbNewLine & "		JOIN "
                    Sql_command &= vbNewLine & "		dbo.fn_CommissionDocumentItem() Commissions ON Commissions.IDDocumentItem = Polozky.ID  "
                    Sql_command &= vbNewLine & "		LEFT JOIN "
                    Sql_command &= vbNewLine & "		SKLAD_Produkty Produkty on Produkty.ID = Polozky.ID_Produkt    "
                    Sql_command &= vbNewLine & "		LEFT JOIN "
                    Sql_command &= vbNewLine & "		v_KONTAKTY_Nazev Partneri on Partneri.id = doklady.ID_Kontakt   "
                    ' The window starts one month earlier than the oldest slot. Example:
                    ' HistoryMonths 3 in May gives slots for May, April and March but reads from 1
                    ' February; February rows find no slot and are skipped.
                    Sql_command &= vbNewLine & "WHERE	Doklady.Datum >= " & SQLClient.Utils.DateTime.ToSQLDate(New Date(ValidFromDate.Year, ValidFromDate.Month, 1), True) & "  and  "
                    ' Only commissions assigned directly to this user, on documents of type
                    ' prodejka.
                    Sql_command &= vbNewLine & "		Commissions.IDBeneficiaryType = " & BeneficiaryTypes.InternalDirect & " and  "
                    ' The integer ID and the enum values are concatenated into the SQL text, and
                    ' VB writes each enum as its numeric value.
                    Sql_command &= vbNewLine & "		Commissions.IDBeneficiary = " & Me.IDBeneficiary & " and   "
                    Sql_command &= vbNewLine & "		Doklady.ID_TypDokladu = " & Documents.DocumentPosition.Issued & "   "
                    SQL.CommandText = Sql_command
                    SQLRet = SQL.ExecuteReader
                    While SQLRet.Read
                        ' Rows from months without a slot are ignored by the ContainsKey check
                        ' below.
                        Dim K As String = SQLRet("PeriodYear").ToString.ToInt32().ToString("#0000") & "_" & SQLRet("PeriodMonth").ToString.ToInt32().ToString("#00")
                        ' The key is rebuilt from the year and month columns with the same padding
                        ' used for the slots. Example: PeriodMonth 3 gives the suffix _03, which
                        ' matches the slot key.
                        If Me.Items.ContainsKey(K) Then
                            Dim IT As DashboardItem = Me.Items.Item(K)
                            ' The rate is read once here. The raw rate is also passed to the
                            ' subitem, next to the converted amount.
                            Dim ExRate As Double = CDbl(SQLRet("ExRate"))
                            Dim Value As Double = 0.00
                            ' The global exchange-rate setting decides whether the rate is a
                            ' divisor or a multiplier. Example: 250 with rate 25 gives 10 when
                            ' dividing and 6250 when multiplying.
                            If Config.Configuration(Of Config.[Global].Currencies.ExchangeRate).O().RateDivide Then
                                ' The configuration is fetched for every row, so each row uses the
                                ' setting in effect at the moment it is read.
                                Value = SQLRet("ValueAmountResolvedForeign").ToString.ToDouble() / ExRate
                            Else
                                Value = SQLRet("ValueAmountResolvedForeign").ToString.ToDouble() * ExRate
                            End If
                            ' The subitem gets the commission ID (Commissions.ID), not the
                            ' document ID, plus the converted amount and the raw rate.
                            Dim itm As New DashboardSubitem(IT, CInt(SQLRet("ID")), CInt(SQLRet("IDPartner")), CStr(SQLRet("PartnerName")), CStr(SQLRet("ProductName")), CStr(SQLRet("ProductCode")), CDbl(SQLRet("Qty")), Value, CDbl(SQLRet("ExRate")))
                            ' This is the only place a direct row joins a month slot, and with it
                            ' the product and customer groupings.
                            IT.SubItems.Add(itm)
                        End If
                    End While
                    ' The first reader is closed before the same command runs the team query.
                    SQLRet.Close()

                    ' Second pass: team commissions for teams this user belongs to. They go into
                    ' the same month slots, so the totals mix personal and team amounts.
                    Sql_command = ""
                    ' This query selects the same columns as the direct query and adds
                    ' ValueAmountResolvedForeignMember.
                    Sql_command &= vbNewLine & "SELECT	Commissions.ID, "
                    Sql_command &= vbNewLine & "       Doklady.ID as IDDocument, "
                    Sql_command &= vbNewLine & "       isnull(Doklady.ID_Kontakt,-1) as IDPartner, "
                    Sql_command &= vbNewLine & "       isnull(Doklady.Kurz2,1.0000)  as ExRate ,"
                    Sql_command &= vbNewLine & "		year(Doklady.Datum) as PeriodYear , "
                    Sql_command &= vbNewLine & "		month(Doklady.Datum) as PeriodMonth , "
                    Sql_command &= vbNewLine & "       CASE WHEN Len(isnull(Polozky.Poznamka,'')) > 0 THEN isnull(Partneri.Nazev,'') + ' (' + Polozky.Poznamka + ')' "
                    Sql_command &= vbNewLine & "		ELSE isnull(Partneri.Nazev,'') END as PartnerName , "
                    Sql_command &= vbNewLine & "		isnull(Produkty.Kod_Zbozi,'') as ProductCode, "
                    Sql_command &= vbNewLine & "		isnull(Produkty.Nazev_2,'') as ProductName, "
                    Sql_command &= vbNewLine & "		isnull(Polozky.Mnozstvi_Vydej,0.00) as Qty , "
                    Sql_command &= vbNewLine & "		Commissions.ValuePercentResolved , "
                    Sql_command &= vbNewLine & "		Commissions.ValueAmountResolvedForeign, "
                    ' Member share of the team amount. Example: 1000 with MemberPercentage 30
                    ' gives 300. If no percentage is found, the share is 0.
                    Sql_command &= vbNewLine & "		isnull(Commissions.ValueAmountResolvedForeign / 100.00 * (SELECT MemberPercentage FROM dbo.fn_CommissionTeamMemberPercent(TeamMembers.ID)),0.00) as ValueAmountResolvedForeignMember, "
                    Sql_command &= vbNewLine & "		Commissions.IDCurrency  "
                    Sql_command &= vbNewLine & "FROM	DOKLADY  "
                    Sql_command &= vbNewLine & "		JOIN "
                    Sql_command &= vbNewLine & "		DOKLADY_Polozky Polozky ON Doklady.ID = Polozky.ID_Doklad  "
                    Sql_command &= vbNewLine & "		JOIN "
                    Sql_command &= vbNewLine & "		dbo.fn_CommissionDocumentItem() Commissions ON Commissions.IDDocumentItem = Polozky.ID  "
                    Sql_command &= vbNewLine & "		LEFT JOIN "
                    Sql_command &= vbNewLine & "		SKLAD_Produkty Produkty on Produkty.ID = Polozky.ID_Produkt    "
                    Sql_command &= vbNewLine & "		LEFT JOIN "
                    Sql_command &= vbNewLine & "		v_KONTAKTY_Nazev Partneri on Partneri.id = doklady.ID_Kontakt   "
                    Sql_command &= vbNewLine & "       JOIN  "
                    ' Inner joins drop commissions whose team or membership rows are missing.
                    Sql_command &= vbNewLine & "       UZIVATELE_Commissions_Teams Teams ON Teams.ID=Commissions.IDBeneficiary  "
                    Sql_command &= vbNewLine & "		JOIN  "
                    ' The user filter applies to TeamMembers, so each membership row this user has
                    ' in a team produces its own result row. A team commission is therefore added
                    ' once per such membership row.
                    Sql_command &= vbNewLine & "		UZIVATELE_Commissions_Teams_Members TeamMembers ON TeamMembers.IDTeam=Teams.ID "
                    Sql_command &= vbNewLine & "WHERE	Doklady.Datum >= " & SQLClient.Utils.DateTime.ToSQLDate(New Date(ValidFromDate.Year, ValidFromDate.Month, 1), True) & " and  "
                    ' Team commissions carry the team ID as IDBeneficiary, so they are matched
                    ' through the Teams join rather than compared with the user ID.
                    Sql_command &= vbNewLine & "		Commissions.IDBeneficiaryType = " & BeneficiaryTypes.InternalTeam & " and  "
                    Sql_command &= vbNewLine & "		TeamMembers.IDUser = " & Me.IDBeneficiary & " and   "
                    Sql_command &= vbNewLine & "		Doklady.ID_TypDokladu = " & Documents.DocumentPosition.Issued & "   "
                    SQL.CommandText = Sql_command
                    SQLRet = SQL.ExecuteReader
                    While SQLRet.Read
                        ' Uses the same slot key as the direct pass, so team rows outside the
                        ' slots are skipped as well.
                        Dim K As String = SQLRet("PeriodYear").ToString.ToInt32().ToString("#0000") & "_" & SQLRet("PeriodMonth").ToString.ToInt32().ToString("#00")
                        If Me.Items.ContainsKey(K) Then
                            Dim IT As DashboardItem = Me.Items.Item(K)
                            Dim ExRate As Double = CDbl(SQLRet("ExRate"))
                            Dim Value As Double = 0.00
                            If Config.Configuration(Of Config.[Global].Currencies.ExchangeRate).O().RateDivide Then
                                ' Converted like the personal amount, but from the member share
                                ' instead of the full team amount.
                                Value = SQLRet("ValueAmountResolvedForeignMember").ToString.ToDouble() / ExRate
                            Else
                                ' In the multiplying case the member share is also the input.
                                ' Example: a share of 300 at rate 2 gives 600.
                                Value = SQLRet("ValueAmountResolvedForeignMember").ToString.ToDouble() * ExRate
                            End If
                            ' Team subitems are built exactly like direct ones, so the groupings
                            ' and totals cannot tell team rows from personal rows.
                            Dim itm As New DashboardSubitem(IT, CInt(SQLRet("ID")), CInt(SQLRet("IDPartner")), CStr(SQLRet("PartnerName")), CStr(SQLRet("ProductName")), CStr(SQLRet("ProductCode")), CDbl(SQLRet("Qty")), Value, CDbl(SQLRet("ExRate")))
                            IT.SubItems.Add(itm)
                        End If
                    End While
                    ' Closes the second reader before the Using block disposes the command.
                    SQLRet.Close()
                End Using

            Catch ex As Exception
                ' On failure the dashboard keeps its slots and any rows read before the error.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Commission dashboard for one partner. Unlike EmployeeDashboard, the foreign currency is the
    ''' partner's own and there is no team pass.
    ''' </summary>
    Public Class PartnerDashboard
        Inherits Dashboard
        ''' <summary>
        ''' Uses the same nonzero-month averaging as EmployeeDashboard. Example: months of 50, 0 and
        ''' 0 give 50, not 16.67.
        ''' </summary>
        Public ReadOnly Property MonthlyAverageValue As Double
            Get
                Dim Items As Integer = 0
                Dim Value As Double = 0

                For Each itm As DashboardItem In Me.Items.Values
                    If itm.SummaryValue <> 0.00 Then
                        Value += itm.SummaryValue
                        Items += 1
                    End If
                Next
                If Items > 0 Then Return Value / Items
                Return 0.00
            End Get
        End Property
        ''' <summary>
        ''' Averages SummaryValueForeign over the months where that value is not zero. With no such
        ''' month the result is 0.
        ''' </summary>
        Public ReadOnly Property MonthlyAverageValueForeign As Double
            Get
                Dim Items As Integer = 0
                Dim Value As Double = 0

                For Each itm As DashboardItem In Me.Items.Values
                    If itm.SummaryValueForeign <> 0.00 Then
                        Items += 1
                        Value += itm.SummaryValueForeign
                    End If
                Next
                If Items > 0 Then Return Value / Items
                Return 0.00
            End Get
        End Property
        ''' <summary>
        ''' Sums SummaryValue over every slot, including months with nothing loaded.
        ''' </summary>
        Public ReadOnly Property SummaryValue As Double
            Get
                Dim Value As Double = 0
                For Each itm As DashboardItem In Me.Items.Values
                    Value += itm.SummaryValue
                Next
                Return Value
            End Get
        End Property
        ''' <summary>
        ''' Sums SummaryValueForeign over every slot, which here refers to the partner's currency
        ''' set in the constructor.
        ''' </summary>
        Public ReadOnly Property SummaryValueForeign As Double
            Get
                Dim Value As Double = 0
                For Each itm As DashboardItem In Me.Items.Values
                    Value += itm.SummaryValueForeign
                Next
                Return Value
            End Get
        End Property
        ''' <summary>
        ''' Regroups all months' subitems by ProductCode into a new sorted collection on each read.
        ''' </summary>
        Public ReadOnly Property ItemsByProduct As SortedList(Of String, List(Of DashboardSubitem))
            Get
                Dim Ret As New SortedList(Of String, List(Of DashboardSubitem))
                For Each item As DashboardItem In Me.Items.Values
                    For Each itm As DashboardSubitem In item.SubItems
                        If Ret.ContainsKey(itm.ProductCode) Then

                            Ret(itm.ProductCode).Add(itm)
                        Else
                            Ret.Add(itm.ProductCode, New List(Of DashboardSubitem))
                            Ret(itm.ProductCode).Add(itm)
                        End If
                    Next
                Next

                Return Ret
            End Get
        End Property
        ''' <summary>
        ''' Regroups all months' subitems by CustomerName. Equal names from different months share
        ''' one list.
        ''' </summary>
        Public ReadOnly Property ItemsByCustomer As SortedList(Of String, List(Of DashboardSubitem))
            Get
                Dim Ret As New SortedList(Of String, List(Of DashboardSubitem))
                For Each item As DashboardItem In Me.Items.Values
                    For Each itm As DashboardSubitem In item.SubItems
                        If Ret.ContainsKey(itm.CustomerName) Then
                            Ret(itm.CustomerName).Add(itm)
                        Else
                            Ret.Add(itm.CustomerName, New List(Of DashboardSubitem))
                            Ret(itm.CustomerName).Add(itm)
                        End If
                    Next
                Next

                Return Ret
            End Get
        End Property
        ''' <summary>
        ''' IDBeneficiary is the partner ID. It drives both the currency lookup and the beneficiary
        ''' filter in the query.
        ''' </summary>
        Public Sub New(ByVal IDBeneficiary As Integer, ByVal HistoryMonths As Integer)
            Me.IDBeneficiary = IDBeneficiary
            ' The currency lookups run outside LoadData's Try, so an exception here leaves the
            ' constructor instead of being logged.
            Me.CurrencyBase = Culture.Currency.Info
            ' Foreign currency comes from the partner record; the base currency stays the default.
            Me.CurrencyForeign = Culture.Currency.Info(Partners.Partner.IDCurrency(IDBeneficiary))
            Me.HistoryMonths = HistoryMonths
            ' Loads only after all fields are set. Errors are logged and leave a partial
            ' dashboard.
            Me.LoadData()
        End Sub
        ''' <summary>
        ''' Does the same as the employee direct pass, with the same slots, window and rate
        ''' conversion, but filters on External beneficiaries and runs no team query.
        ''' </summary>
        Private Sub LoadData()
            Try
                Using SQL As New SQLClient.SQLCommand
                    Dim SQLRet As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Dim Sql_command As String = ""
                    ' The window reaches HistoryMonths back and starts on the first of that month.
                    ' Example: HistoryMonths 6 reads seven calendar months but has slots for only
                    ' six, so the oldest month is dropped.
                    Dim ValidFromDate As Date = Date.Now.AddMonths(Me.HistoryMonths * -1)
                    'Inicializace polozek
                    For I = 0 To Me.HistoryMonths - 1
                        Dim DT As Date = Date.Now.AddMonths(I * -1)
                        ' Slot keys must use the same year_month padding as the key built from
                        ' each row, or those rows are never matched.
                        Dim K As String = DT.Year.ToString("#0000") & "_" & DT.Month.ToString("#00")
                        Dim IT As New DashboardItem(Me, DT.Year, DT.Month)
                        Me.Items.Add(K, IT)
                    Next

                    'Nacteni dat 
                    Sql_command = ""
                    Sql_command &= vbNewLine & "SELECT	Commissions.ID, "
                    Sql_command &= vbNewLine & "       Doklady.ID as IDDocument, "
                    Sql_command &= vbNewLine & "       isnull(Doklady.ID_Kontakt,-1) as IDPartner, "
                    Sql_command &= vbNewLine & "       isnull(Doklady.Kurz2,1.0000)  as ExRate ,"
                    Sql_command &= vbNewLine & "		year(Doklady.Datum) as PeriodYear , "
                    Sql_command &= vbNewLine & "		month(Doklady.Datum) as PeriodMonth , "
                    Sql_command &= vbNewLine & "       CASE WHEN Len(isnull(Polozky.Poznamka,'')) > 0 THEN isnull(Partneri.Nazev,'') + ' (' + Polozky.Poznamka + ')' "
                    Sql_command &= vbNewLine & "		ELSE isnull(Partneri.Nazev,'') END as PartnerName , "
                    Sql_command &= vbNewLine & "		isnull(Produkty.Kod_Zbozi,'') as ProductCode, "
                    Sql_command &= vbNewLine & "		isnull(Produkty.Nazev_2,'') as ProductName, "
                    Sql_command &= vbNewLine & "		isnull(Polozky.Mnozstvi_Vydej,0.00) as Qty , "
                    Sql_command &= vbNewLine & "		Commissions.ValuePercentResolved , "
                    Sql_command &= vbNewLine & "		Commissions.ValueAmountResolvedForeign, "
                    Sql_command &= vbNewLine & "		Commissions.IDCurrency  "
                    Sql_command &= vbNewLine & "FROM	DOKLADY  "
                    Sql_command &= vbNewLine & "		JOIN "
                    Sql_command &= vbNewLine & "		DOKLADY_Polozky Polozky ON Doklady.ID = Polozky.ID_Doklad  "
                    Sql_command &= vbNewLine & "		JOIN "
                    Sql_command &= vbNewLine & "		dbo.fn_CommissionDocumentItem() Commissions ON Commissions.IDDocumentItem = Polozky.ID  "
                    Sql_command &= vbNewLine & "		LEFT JOIN "
                    Sql_command &= vbNewLine & "		SKLAD_Produkty Produkty on Produkty.ID = Polozky.ID_Produkt    "
                    Sql_command &= vbNewLine & "		LEFT JOIN "
                    Sql_command &= vbNewLine & "		v_KONTAKTY_Nazev Partneri on Partneri.id = doklady.ID_Kontakt   "
                    ' The date literal comes from SQLClient.Utils.DateTime.ToSQLDate and is
                    ' concatenated into the text like the IDs below.
                    Sql_command &= vbNewLine & "WHERE	Doklady.Datum >= " & SQLClient.Utils.DateTime.ToSQLDate(New Date(ValidFromDate.Year, ValidFromDate.Month, 1), True) & "  and  "
                    ' Only commissions whose beneficiary is this partner, on documents of type
                    ' prodejka.
                    Sql_command &= vbNewLine & "		Commissions.IDBeneficiaryType = " & BeneficiaryTypes.External & " and  "
                    Sql_command &= vbNewLine & "		Commissions.IDBeneficiary = " & Me.IDBeneficiary & " and   "
                    Sql_command &= vbNewLine & "		Doklady.ID_TypDokladu = " & Documents.DocumentPosition.Issued & "   "
                    SQL.CommandText = Sql_command
                    SQLRet = SQL.ExecuteReader
                    While SQLRet.Read
                        ' Rows from months without a slot, including the extra oldest month, fail
                        ' the ContainsKey check and are ignored.
                        Dim K As String = SQLRet("PeriodYear").ToString.ToInt32().ToString("#0000") & "_" & SQLRet("PeriodMonth").ToString.ToInt32().ToString("#00")
                        If Me.Items.ContainsKey(K) Then
                            Dim IT As DashboardItem = Me.Items.Item(K)
                            Dim ExRate As Double = CDbl(SQLRet("ExRate"))
                            Dim Value As Double = 0.00
                            ' Same divide-or-multiply rule as for employees.
                            If Config.Configuration(Of Config.[Global].Currencies.ExchangeRate).O().RateDivide Then
                                ' Example of the dividing case: 500 at rate 20 gives 25. A missing
                                ' rate was replaced by 1 in the query, which leaves the amount
                                ' unchanged.
                                Value = SQLRet("ValueAmountResolvedForeign").ToString.ToDouble() / ExRate
                            Else
                                Value = SQLRet("ValueAmountResolvedForeign").ToString.ToDouble() * ExRate
                            End If
                            ' The subitem keeps the commission ID, the document's contact ID (-1
                            ' when missing), the converted amount and the raw rate.
                            Dim itm As New DashboardSubitem(IT, CInt(SQLRet("ID")), CInt(SQLRet("IDPartner")), CStr(SQLRet("PartnerName")), CStr(SQLRet("ProductName")), CStr(SQLRet("ProductCode")), CDbl(SQLRet("Qty")), Value, CDbl(SQLRet("ExRate")))
                            IT.SubItems.Add(itm)
                        End If
                    End While
                    ' The reader is closed inside the Using block, before the command is disposed.
                    SQLRet.Close()
                End Using

            Catch ex As Exception
                ' Logs the exception with the current method and swallows it. The caller still
                ' gets a dashboard, whose slots may be empty or only partly filled.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class
End Namespace
