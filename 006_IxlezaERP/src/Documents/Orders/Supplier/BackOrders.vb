' Cancels the unpaired quantity on supplier order items older than a configurable age, as a
' background process driven by a settings object. BackOrdersConfiguration holds the supplier or
' source branch, an optional branch filter and the age in days and hours, and it shows the
' resulting cut-off in the property grid. BackOrders.Process turns that age into a date limit,
' logs the settings, selects the matching item IDs in one query, then calls OrderItem.Cancel on
' each and logs the outcome. A failed Cancel does not stop the loop; an exception elsewhere ends
' the run after logging, and items already cancelled keep their quantities.
Imports Ixleza.ERP.Config
Imports Newtonsoft.Json
Imports Ixleza.ERP.Culture.Translation
Imports System.ComponentModel
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Company
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Orders.Supplier

    Public Class BackOrdersConfiguration
        Inherits TaskInfoConfiguration

        ''' <summary>
        ''' Decides which filter applies. Common matches orders to the partner in IDSupplier;
        ''' internal matches inter-branch orders coming from InternalOrderSourceBranch.
        ''' </summary>
        Enum BackOrderTypes
            <Description("Dodavatel")>
            common = 1
            <Description("Interní")>
            internal = 2
        End Enum

        ''' <summary>
        ''' Defaults to common, but a field initializer does not run the property setter. The
        ''' read-only states of the two selectors therefore only change once BackOrderType is
        ''' assigned.
        ''' </summary>
        Private iBackOrderType As BackOrderTypes = BackOrderTypes.common

        <DisplayName("Typ dodavatele"), Category("Dodavatel")>
        <[ReadOnly](False)>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property BackOrderType As BackOrderTypes
            Get
                Return iBackOrderType
            End Get
            Set(value As BackOrderTypes)
                iBackOrderType = value
                ' Only the selector the chosen type uses stays editable. The properties are
                ' addressed by name strings, so renaming IDSupplier or InternalOrderSourceBranch
                ' requires changing these literals too.
                Select Case value
                    Case BackOrderTypes.common
                        SetReadOnlyProperty("IDSupplier", False)
                        SetReadOnlyProperty("InternalOrderSourceBranch", True)
                    Case BackOrderTypes.internal
                        SetReadOnlyProperty("IDSupplier", True)
                        SetReadOnlyProperty("InternalOrderSourceBranch", False)
                End Select
            End Set
        End Property

        <DisplayName("Dodavatel (jiná společnost)"), Category("Dodavatel")>
        <[ReadOnly](False)>
        <CustomConverter(CustomConverters.SupplierSelectorConverter)>
        <CustomEditor(CustomEditors.SupplierSelectorEditor)>
        Public Property IDSupplier As Integer = -1

        <DisplayName("Dodavatel (středisko)"), Category("Dodavatel")>
        <[ReadOnly](False)>
        <CustomConverter(CustomConverters.BranchSelectorConverter)>
        <CustomEditor(CustomEditors.BranchSelectorEditor)>
        Public Property InternalOrderSourceBranch As Integer = -1

        <DisplayName("Stáří (dny)"), Category("Objednávky")>
        <[ReadOnly](False)>
        Public Property OffsetDays As Integer = 0

        <DisplayName("Stáří (hodiny)"), Category("Objednávky")>
        <[ReadOnly](False)>
        Public Property OffsetHours As Integer = 0

        <[ReadOnly](False)>
        <DisplayName("Objednávky starší něž:"), Category("Objednávky")>
        Public ReadOnly Property OffsetInfo As String
            Get
                Dim nDate As Date = Date.Now
                nDate = nDate.AddDays(OffsetDays * -1)
                Return nDate.AddHours(OffsetHours * -1).FormatDate(Ixleza.ElvaLia.Culture.DateTimeFormat.ShortDateTime)
            End Get
        End Property

        <DisplayName("Objednávky na středisku"), Category("Objednávky")>
        <[ReadOnly](False)>
        <CustomConverter(CustomConverters.BranchSelectorConverter)>
        <CustomEditor(CustomEditors.BranchSelectorEditor)>
        Public Property IDBranch As Integer = -1

    End Class

    Public Class BackOrders
        Inherits Processing.ProcessAsyncEx

        Private Config As BackOrdersConfiguration

        Public Sub New(cfg As BackOrdersConfiguration)
            MyBase.New(True, Translator.TranslateObject("Rušení objednávek k dodavateli"), True, PerformanceImpact.low)

            Config = cfg

        End Sub

        Protected Overrides Sub Process()
            Try

                Dim nDate As Date = Date.Now
                nDate = nDate.AddDays(Config.OffsetDays * -1)
                ' Round-tripping through the short date-time text makes the limit match what
                ' OffsetInfo displays, dropping whatever precision that format leaves out.
                Dim limitDate As Date = CDate(nDate.AddHours(Config.OffsetHours * -1).FormatDate(Ixleza.ElvaLia.Culture.DateTimeFormat.ShortDateTime))

                AppendLog("Processing supplier: " & Partners.Supplier.SupplierShort(Config.IDSupplier) & " | " & Partner.Name(Config.IDSupplier))
                AppendLog("Processing older than: " & limitDate.FormatDate(Ixleza.ElvaLia.Culture.DateTimeFormat.ShortDateTime))
                AppendLog("------------------------")
                AppendLog("Configuration: ")

                ' A zero or negative IDBranch means no branch filter, both in this log line and in
                ' the query below.
                If Config.IDBranch > 0 Then
                    AppendLog(vbTab & "Order limited to branch: " & Branch.Nazev(Config.IDBranch, True))
                Else
                    AppendLog(vbTab & "Order limited to branch: unlimited")
                End If

                Select Case Config.BackOrderType
                    Case BackOrdersConfiguration.BackOrderTypes.common
                        AppendLog(vbTab & "Order to the supplier: " & Partner.Name(Config.IDSupplier))
                    Case BackOrdersConfiguration.BackOrderTypes.internal
                        AppendLog(vbTab & "Order to the branch: " & Branch.Nazev(Config.InternalOrderSourceBranch, True))
                End Select

                AppendLog("------------------------")

                '-- get all items with older date than Date
                Using cmd As New SQLCommand
                    Dim SQL As String = ""
                    SQL &= vbNewLine & "SELECT     Items.ID as IDItem "
                    SQL &= vbNewLine & "FROM       OBJEDNAVKY Orders with (nolock) "
                    SQL &= vbNewLine & "           LEFT JOIN "
                    SQL &= vbNewLine & "           OBJEDNAVKY_Polozky Items with (nolock) ON Orders.ID=Items.ID_Objednavka "
                    SQL &= vbNewLine & ""
                    SQL &= vbNewLine & ""
                    ' Only items with CF_SP_UnpairedQTY above zero are selected; each further
                    ' condition is appended with And.
                    SQL &= vbNewLine & "WHERE      Items.CF_SP_UnpairedQTY > 0.0  "

                    If Config.IDBranch > 0 Then
                        SQL &= vbNewLine & "   And ID_Stredisko=" & Config.IDBranch
                    End If

                    ' The type decides both the inter-branch flag and the partner column. Common
                    ' needs Meziskladova null or 0 and Orders.ID_Kontakt equal to IDSupplier.
                    ' Internal needs Meziskladova 1 and Orders.ID_StrediskoZdroj equal to the
                    ' source branch.
                    Select Case Config.BackOrderType
                        Case BackOrdersConfiguration.BackOrderTypes.common
                            SQL &= vbNewLine & "   And isnull(Meziskladova,0)=0 "
                            SQL &= vbNewLine & "   And Orders.ID_Kontakt=" & Config.IDSupplier & "  "
                        Case BackOrdersConfiguration.BackOrderTypes.internal
                            SQL &= vbNewLine & "   And isnull(Meziskladova,0)=1 "
                            SQL &= vbNewLine & "   And Orders.ID_StrediskoZdroj=" & Config.InternalOrderSourceBranch
                    End Select

                    ' Restricts the query to supplier orders. The limit is bound as a DateTime
                    ' parameter, and orders dated exactly at the limit are included.
                    SQL &= vbNewLine & "           And Orders.ID_Typ=" & CInt(TypObjednavky.uDodavatele) & " "
                    SQL &= vbNewLine & "           And Orders.Datum <= " & cmd.AddParameter("Datum", SqlDbType.DateTime, limitDate) & " "
                    cmd.CommandText = SQL


                    '-- get list
                    Dim itemIDs As List(Of Integer) = cmd.ExecuteList("IDItem")

                    '-- note
                    AppendLog("Processing: " & itemIDs.Count & " items in total.")
                    Dim i As Integer = 0

                    '-- foreach item remove QTY to back-order
                    For Each item As Integer In itemIDs

                        ' Progress is reported before the counter moves, so the first report shows
                        ' 0 of the total and the last shows the total minus one.
                        ReportProgress(itemIDs.Count, i, "Rušení položek")
                        i += 1

                        '-- check
                        If CancelPending Then Exit For

                        '-- cancel and note
                        If OrderItem.Cancel(item) Then
                            ' OrderItem here resolves to the supplier item class, whose Cancel
                            ' writes QTY_Canceled. The order and item texts are fetched afterwards
                            ' only for this log line.
                            AppendLog("Item: " & Order.Text(OrderItem.IDObjednavka(item), True, False) & ", " & OrderItem.Text(item) & " (ID=" & item & ") has been canceled.")
                        Else
                            AppendLog("Item: " & Order.Text(OrderItem.IDObjednavka(item), True, False) & ", " & OrderItem.Text(item) & " (ID=" & item & ") couldn't been canceled.")
                        End If
                    Next

                End Using

            Catch ex As Exception
                ' The exception is logged but not rethrown. Each Cancel ran as its own command, so
                ' items cancelled before the failure stay cancelled.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class
End Namespace
