Imports System.ComponentModel.DataAnnotations
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Documents
Imports Newtonsoft.Json

''' <summary>
''' The README's examples: one short job of each library.
''' </summary>
Module Program

    ''' <summary>
    ''' Main runs one example, chosen by its first argument. With no arguments the If gives an empty
    ''' string, so Case Else prints the usage line. The other arguments are read by position, in the
    ''' order that line shows.
    ''' </summary>
    Sub Main(args As String())
        Select Case If(args.Length > 0, args(0), "")
            Case "amounts" : Amounts()
            Case "api" : Api()
            Case "tecdoc" : TecDoc(args(1))
            Case "erp" : Erp(args(1), args(2), args(3), args(4), args(5), args(6))
            Case "ui" : Ui()
            Case Else : Console.WriteLine("Examples.exe amounts | api | tecdoc <service address> | erp <server> <database> <sql user> <sql password> <login> <password> | ui")
        End Select
    End Sub

    ''' <summary>004: a line amount whose defaults come from its data, in a document kept in memory.</summary>
    Private Class ItemAmount
        Inherits DocumentItemAmount
        Public Overrides Sub LoadDefaults()
            ' The parameterless overload passes CZK as both base and foreign currency, exchange
            ' rate 1 and VAT rate 0 to the overload below.
            LoadDefaults(New DocumentItemData(Currencies.CZK, Currencies.CZK, 1, 0, -1))
        End Sub
        Public Overrides Sub LoadDefaults(Data As DocumentItemData)
            ' ResetPrices runs first, so prices from an earlier load are cleared before the
            ' currencies, rate and VAT rate are set. RaiseEvents comes last, after every value has
            ' been assigned.
            ResetPrices()
            iIDCurrencyBase = Data.IDCurrencyBase
            iIDCurrencyForeign = Data.IDCurrencyForeign
            iExRate = Data.ExRate
            VATRate = Data.VATRate
            RaiseEvents()
        End Sub
    End Class

    Private Class Amount
        Inherits DocumentAmount
        ''' <summary>
        ''' The three recalculation steps are empty overrides, so this in-memory document has
        ''' nothing to reload, clear or save.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ReloadForRecalculation()
        End Sub
        Protected Overrides Sub RecalculateAmount_ClearOldValues()
        End Sub
        Protected Overrides Sub RecalculateAmount_SaveAll()
        End Sub
    End Class

    ''' <summary>004: VAT per rate, the foreign-currency total and its rounding.</summary>
    Sub Amounts()
        ' The document uses CZK with EUR as the foreign currency at rate 25. Its prices include
        ' VAT.
        Dim doc As New Amount With {.CurrencyID = Currencies.CZK, .CurrencyForeignID = Currencies.EUR, .ExRate = 25D,
                                    .PriceType = TypCeny.VcetneDPH, .RoundingStyle = RoundStyle.Na_1, .RoundingType = RoundType.Math}
        ' Each tuple is (VAT rate, quantity, unit price): 3 at 100.1 with 21%, and 1 at 50.0 with
        ' 12%. The two rates give the per-rate VAT two groups.
        For Each l In {(21.0, 3.0, 100.1), (12.0, 1.0, 50.0)}
            Dim line As New ItemAmount
            ' Each line takes the document's currency pair and rate 25, with its own VAT rate from
            ' the tuple.
            line.LoadDefaults(New DocumentItemData(Currencies.CZK, Currencies.EUR, 25, l.Item1, -1))
            line.Quantity = l.Item2
            line.UnitPriceCustomer = l.Item3
            doc.ItemAmounts.Add(line)
        Next
        ' The totals printed next are read only after this recalculation over all lines added
        ' above.
        doc.RecalculateAmount()
        Console.WriteLine($"without VAT {doc.TotalWithoutVAT}, VAT {doc.TotalVAT}, with VAT {doc.TotalWithVAT}, EUR {doc.TotalForeign}, rounding {doc.RoundingsWithVAT}, total {doc.Total}")
    End Sub

    ''' <summary>002: an API request checked, then turned to JSON.</summary>
    Sub Api()
        Dim request As New Ixleza.Core.API.Partners.Credit.Request
        Dim results As New List(Of ValidationResult)
        ' The empty request is validated with all properties checked. The member names of every
        ' failed result are joined, which shows the fields that failed.
        Console.WriteLine("valid: " & Validator.TryValidateObject(request, New ValidationContext(request), results, True) & " " & String.Join(",", results.SelectMany(Function(r) r.MemberNames)))
        ' Token and Language are set, and the request is validated again before Json.NET
        ' serializes it.
        request.Token = "abc" : request.Language = Languages.pl
        Console.WriteLine("valid: " & Validator.TryValidateObject(request, New ValidationContext(request), New List(Of ValidationResult), True) & " " & JsonConvert.SerializeObject(request))
    End Sub

    ''' <summary>005: the catalogue service at the given address, and one article search.</summary>
    Sub TecDoc(ServiceAddress As String)
        ' The catalogue manager is initialised with the address from the command line before any
        ' article list is built.
        Ixleza.ElvaLia.Data.TecDOC.Manager.InitializeCloud(ServiceAddress, 123, "CZ", "", Languages.cs, "", "")
        Dim list As New Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList(New Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList.ParamsByCode("default", Languages.cs, "OC 90", Ixleza.ElvaLia.Catalogs.TecDOC.CodeSearchType.Article, Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.basic))
        ' The search runs in Process, and the loop then reads the articles found from Values.
        list.Process()
        For Each a As Ixleza.ElvaLia.Data.TecDOC.Articles.Article In list.Values
            Console.WriteLine($"{a.ID} {a.BrandName} {a.Code} {a.Name}")
        Next
    End Sub

    ''' <summary>006: the SQL configuration from the arguments, a user signed in into the session, one setting read.</summary>
    Sub Erp(Server As String, Database As String, SQLUser As String, SQLPassword As String, Login As String, Password As String)
        ' The primary SQL data source is set before authentication, configuration loading and the
        ' setting read below.
        Ixleza.ElvaLia.SQLClient.SQLConfiguration.Configuration(Ixleza.ElvaLia.SQLClient.DataSourceType.Primary) = New Ixleza.ElvaLia.SQLClient.SQLConfiguration(Server, Database, SQLUser, SQLPassword)
        Dim auth = Ixleza.ERP.Users.Authentication.Authenticate(New Ixleza.ERP.Users.Credentials(Login, Password))
        ' A failed sign-in prints its status and returns before the session user is set.
        If auth.Status <> Ixleza.ElvaLia.Security.AuthenticationStatus.Success Then Console.WriteLine("login: " & auth.Status.ToString) : Return
        ' The session user is set before the configuration is loaded and the rounding setting is
        ' read.
        Ixleza.ERP.Session.Info.User = auth.User
        Ixleza.ERP.Config.ConfigurationRepository.LoadAllConfiguration()
        Console.WriteLine(Ixleza.ERP.Session.Info.User.UserName & ": currency digits " & Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Localization.Rounding).O().CurrencyDigits)
    End Sub

    ''' <summary>001: the MDI main window with its main panel, and the shortcut overview dialog over it.</summary>
    Sub Ui()
        Dim main As New Core.UI.Controls.IMDIForm With {.Text = "Ixleza"}
        main.Controls.Add(New Core.UI.Controls.IMDIFormMainPanel With {.Dock = Windows.Forms.DockStyle.Top})
        ' The shortcut dialog is opened from Shown, so it appears modal over the main window once
        ' that is visible. Using disposes it when it closes.
        AddHandler main.Shown, Sub()
                                   Using dlg As New Core.UI.Controls.IFormShortcutOverview(New List(Of Core.UI.Controls.IKeyboardShortcutInterface) From {New Core.UI.Controls.IFormHeader})
                                       dlg.ShowDialog(main)
                                   End Using
                               End Sub
        ' Run shows the main form and blocks until that form closes.
        Windows.Forms.Application.Run(main)
    End Sub

End Module
