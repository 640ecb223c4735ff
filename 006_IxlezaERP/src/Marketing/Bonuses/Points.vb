' Keeps customer bonus points as two ledgers: earned points per invoice in
' SYSTEM_Kontakty_BonusPoints and spent points in SYSTEM_Kontakty_BonusPointsUsing, with the
' balance taken as earned minus spent. A spending row is first keyed by the basket item IDs and is
' later stamped with the order item ID and then the document item ID, so the two Update methods
' run in that order as a purchase moves from basket to order to document. RecountPoints rebuilds
' an invoice's earned row from its goods lines, using Profile when the customer works by profile.
' Most members log exceptions and return a neutral value, while DeletePointsUsage lets them reach
' the caller.
Namespace Marketing.Bonuses

  Public Class Points

    ''' <summary>
    ''' Balance is the sum of earned points minus the sum of spent points for the partner, and each
    ''' SUM sits in isnull so a partner with no rows gives 0. Example: earned 120 and 30, spent 100,
    ''' gives 50. The result can be negative, and on an error it is 0, which callers cannot tell
    ''' apart from an empty balance.
    ''' </summary>
    Public Shared ReadOnly Property Available(ByVal IDPartner As Integer) As Double
      Get
        Try
          Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
            comm.CommandText = "SELECT isnull((SELECT SUM(Points) FROM SYSTEM_Kontakty_BonusPoints with (nolock) where ID_Partner = " & IDPartner & "),0.0) - isnull((SELECT SUM(Points) FROM SYSTEM_Kontakty_BonusPointsUsing with (nolock) where ID_Partner = " & IDPartner & "),0.0) as Points "
            ' The whole subtraction runs in one statement, so both sums come from the same read.
            Return comm.ScalarDouble
          End Using
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          Return 0.0
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Records spending for one basket line and returns True, or returns False when the balance is
    ''' too low or an error occurs. When an existing row is rewritten, its current Points are
    ''' already counted in Available, so the check runs against the balance without them.
    ''' </summary>
    Public Shared Function AddUsedPointsPurchase(ByVal ERPBasektID As Integer, ByVal ESHOPBasketID As Integer, ByVal OrderItemID As Integer, ByVal DocumentItemID As Integer, ByVal Points As Integer, ByVal CustomerID As Integer) As Boolean
      Try
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          'Pokud je v zakaznikovi dost bodu
          If Available(CustomerID) >= Points Then
            'Zjisteni jestli existuje
            comm.CommandText = "SELECT ID FROM SYSTEM_Kontakty_BonusPointsUsing with (nolock) WHERE ID_OrderItem = " & OrderItemID & " AND ID_ERPBasketItem = " & ERPBasektID & " AND ID_EshopBasketItem = " & ESHOPBasketID & " AND ID_DocumentItem = " & DocumentItemID
            ' A negative result means no row matches all four item IDs, so a new row is created
            ' below.
            Dim ID As Integer = comm.ScalarInt32(-1)
            If ID < 0 Then
              ' The value returned by AddRow becomes the ID that the UPDATE below fills in, so a
              ' new row gets all its columns in that second step.
              ID = ERP.Database.Table.AddRow("SYSTEM_Kontakty_BonusPointsUsing")
            End If
            ' New and existing rows share this UPDATE, so calling again with the same four item
            ' IDs overwrites Points and Date instead of adding a second spending row. Date is the
            ' database server's current time.
            comm.CommandText = "UPDATE SYSTEM_Kontakty_BonusPointsUsing
SET   ID_OrderItem = " & OrderItemID & "
      ,ID_ERPBasketItem = " & ERPBasektID & "
      ,ID_EshopBasketItem = " & ESHOPBasketID & "
      ,ID_DocumentItem = " & DocumentItemID & "
      ,Date = getdate()
      ,Points = " & Points & "
      ,ID_Partner = " & CustomerID & "
      ,InfoText = 'Prodej zboží za bonusové body'
WHERE ID = " & ID
            comm.ExecuteNonQuery()
            Return True
          Else
            Return False
          End If

        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Second step of the spending chain: it copies the order item ID onto the customer's rows that
    ''' are still identified by their basket item IDs and document item. If no row matches, nothing
    ''' changes, and errors are only logged.
    ''' </summary>
    Public Shared Sub UpdateUsedPointsFromBasket(ByVal ERPBasketID As Integer, ByVal ESHOPBasketID As Integer, ByVal OrderItemID As Integer, ByVal DocumentItemID As Integer, ByVal CustomerID As Integer)
      Try
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          comm.CommandText = "UPDATE SYSTEM_Kontakty_BonusPointsUsing
SET   ID_OrderItem = " & OrderItemID & "
WHERE ID_ERPBasketItem = " & ERPBasketID & "
      AND ID_EshopBasketItem = " & ESHOPBasketID & "
      AND ID_DocumentItem = " & DocumentItemID & "
      AND ID_Partner = " & CustomerID
          comm.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Third step: it copies the document item ID onto the customer's spending rows of that order
    ''' item, so PurchaseByPointsDocument can find them afterwards.
    ''' </summary>
    Public Shared Sub UpdateUsedPointsFromOrder(ByVal OrderItemID As Integer, ByVal DocumentItemID As Integer, ByVal CustomerID As Integer)
      Try
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          comm.CommandText = "UPDATE SYSTEM_Kontakty_BonusPointsUsing
SET   ID_DocumentItem = " & DocumentItemID & "
WHERE ID_OrderItem = " & OrderItemID & "
      AND ID_Partner = " & CustomerID
          comm.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Points spent on one basket line, looked up by both basket item IDs without a partner filter.
    ''' It is 0 when no row exists or when the query fails.
    ''' </summary>
    Public Shared ReadOnly Property PurchaseByPointsBasket(ByVal ERPBasketID As Integer, ByVal EshopBasketID As Integer) As Double
      Get
        Try
          Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
            comm.CommandText = "SELECT Points FROM SYSTEM_Kontakty_BonusPointsUsing with (nolock) 
WHERE   ID_EshopBasketItem = " & EshopBasketID & "
        AND ID_ERPBasketItem = " & ERPBasketID
            Return comm.ScalarDouble(0)
          End Using
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          Return 0
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Same lookup keyed by the order item ID alone, so it works only after
    ''' UpdateUsedPointsFromBasket has stamped that ID.
    ''' </summary>
    Public Shared ReadOnly Property PurchaseByPointsOrder(ByVal OrderItemID As Integer) As Double
      Get
        Try
          Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
            comm.CommandText = "SELECT Points FROM SYSTEM_Kontakty_BonusPointsUsing with (nolock) 
WHERE   ID_OrderItem = " & OrderItemID
            Return comm.ScalarDouble(0)
          End Using
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          Return 0
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Removes the spending rows of a basket line, which raises the balance from Available by their
    ''' points. Unlike the other members it has no handler, so a database error reaches the caller.
    ''' </summary>
    Public Shared Sub DeletePointsUsage(ByVal ERPBasketID As Integer, ByVal EshopBasketID As Integer)
      Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
        comm.CommandText = "DELETE SYSTEM_Kontakty_BonusPointsUsing
WHERE   ID_EshopBasketItem = " & EshopBasketID & "
        AND ID_ERPBasketItem = " & ERPBasketID
        comm.ExecuteNonQuery()
      End Using
    End Sub

    ''' <summary>
    ''' Same lookup keyed by the document item ID, which is set either by UpdateUsedPointsFromOrder
    ''' or by AddUsedPoints.
    ''' </summary>
    Public Shared ReadOnly Property PurchaseByPointsDocument(ByVal DocumentItemID As Integer) As Double
      Get
        Try
          Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
            comm.CommandText = "SELECT Points FROM SYSTEM_Kontakty_BonusPointsUsing with (nolock) 
WHERE   ID_DocumentItem = " & DocumentItemID
            Return comm.ScalarDouble(0)
          End Using
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          Return 0
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Builds a profile from its row and its brand rows. The constructor flag is True only when the
    ''' profile row exists, and RecountPoints stops when the profile is not valid. Any error gives a
    ''' fresh profile built with False.
    ''' </summary>
    Public Shared ReadOnly Property Profile(ByVal ID As Integer) As BonusPointsProfile
      Get
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          Try
            Dim BonusPointProfile As BonusPointsProfile
            comm.CommandText = "SELECT * FROM SYSTEM_Kontakty_BonusPointsProfiles with (nolock) WHERE ID=" & ID
            If comm.Read Then
              BonusPointProfile = New BonusPointsProfile(True)
              With BonusPointProfile
                .Name = comm.ReadString("Name")
                .ValidFrom = comm.Reader("ValidFrom")
                .ValidTo = comm.Reader("ValidTo")
                ' HodnotaProdej becomes the price per point for sales and is used as a divisor in
                ' RecountPoints. Example: a line of 500 with a value of 50 earns 10 points.
                .ValuePerPoint = comm.ReadDouble("HodnotaProdej")
                .ValuePerPointReturn = comm.ReadDouble("HodnotaVraceni")
                ' When OmezitMarzi is set, RecountPoints skips lines whose margin percentage is
                ' below MinimumProfitValue.
                .MinimumProfit = comm.ReadBoolean("OmezitMarzi")
                .MinimumProfitValue = comm.ReadDouble("OmezitMarziProcenta")
                ' When OmezitVyrobce is set, only lines whose brand appears in SelectedBrandsList
                ' earn points.
                .SelectedBrands = comm.ReadBoolean("OmezitVyrobce")
              End With
            Else
              BonusPointProfile = New BonusPointsProfile(False)
            End If
            ' The same command object is reused for a second query, and the brand rows are read
            ' even when the profile row was missing.
            comm.CommandText = "SELECT * FROM SYSTEM_Kontakty_BonusPointsProfiles_Brands with (nolock) WHERE ID_Profile=" & ID
            While comm.Read
              Dim tmpBrand As String = comm.ReadString("BrandName")
              ' Empty names and repeated names are skipped, so each non-empty brand appears once
              ' in the list that RecountPoints checks with Contains.
              If tmpBrand.Length > 0 Then
                If Not BonusPointProfile.SelectedBrandsList.Contains(tmpBrand) Then BonusPointProfile.SelectedBrandsList.Add(tmpBrand)
              End If
            End While
            Return BonusPointProfile
          Catch ex As Exception
            ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return New BonusPointsProfile(False)
          End Try
        End Using
      End Get
    End Property

    ''' <summary>
    ''' Deletes every earned row tied to the invoice. RecountPoints calls it when the invoice is not
    ''' eligible for bonus points.
    ''' </summary>
    Public Shared Sub RemovePoints(IDDocument As Integer)
      Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
        Try
          comm.CommandText = "DELETE  SYSTEM_Kontakty_BonusPoints WHERE ID_Document=" & IDDocument & " "
          comm.ExecuteNonQuery()
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
      End Using
    End Sub

    ''' <summary>
    ''' Records points spent on an invoice line. Partner and date come from the invoice's customer
    ''' and its DUZP value. InfoText passes through CorrectSQLString with a limit of 150 before it
    ''' is quoted.
    ''' </summary>
    Public Shared Sub AddUsedPoints(IDDocument As Integer, IDDocumentItem As Integer, Points As Double, InfoText As String)
      Try
        ' Clearing the line first makes a repeated call replace its spending instead of adding to
        ' it. The delete runs as a separate command, so a failed insert leaves the line with no
        ' spending row.
        RemoveUsedPointsByDocumentItemID(IDDocumentItem)
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          comm.CommandText = "INSERT INTO    SYSTEM_Kontakty_BonusPointsUsing " & _
                "               (               ID_Document,                ID_DocumentItem" & _
                " ,                ID_Partner" & _
                " ,                Date," & _
                "                Points," & _
                "                InfoText" & _
                ") SELECT         " & IDDocument & ",                " & IDDocumentItem & ",                " & Documents.Invoices.Issued.Invoice.IDCustomer(IDDocument) & ",                " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Documents.Invoices.Issued.Invoice.DUZP(IDDocument)) & ",                " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Points) & ",                '" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(InfoText, 150) & "'                               "
          comm.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Deletes all spending rows of one document item, however many there are.
    ''' </summary>
    Public Shared Sub RemoveUsedPointsByDocumentItemID(IDDocumentItem As Integer)
      Try
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          comm.CommandText = "DELETE         SYSTEM_Kontakty_BonusPointsUsing WHERE          ID_DocumentItem = " & IDDocumentItem
          comm.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Deletes one spending row by its own ID.
    ''' </summary>
    Public Shared Sub RemoveUsedPointsByID(ID As Integer)
      Try
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          comm.CommandText = "DELETE         SYSTEM_Kontakty_BonusPointsUsing WHERE          ID = " & ID
          comm.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      End Try
    End Sub
    ''' <summary>
    ''' Deletes every earned row of the partner, including the opening-balance row that
    ''' AddStartPoints creates.
    ''' </summary>
    Public Shared Sub RemovePointsByIDPartner(ID As Integer)
      Try
        Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
          comm.CommandText = "DELETE         SYSTEM_Kontakty_BonusPoints WHERE          ID_Partner = " & ID
          comm.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Keeps one opening-balance row per partner, marked by ID_Document = -2. The insert runs only
    ''' when that row is absent, and the UPDATE then sets Points and Date, so a second call
    ''' overwrites the values instead of adding more. RecountPoints deletes by real invoice IDs, so
    ''' it leaves this row alone.
    ''' </summary>
    Public Shared Sub AddStartPoints(IDPartner As Integer, Points As Integer, FirstDate As Date)
      Using comm As New ElvaLia.SQLClient.SQLCommand
        Try
          comm.CommandText = "if not exists (SELECT ID FROM SYSTEM_Kontakty_BonusPoints with (nolock) where ID_Partner = " & IDPartner & " and ID_Document = -2) begin insert into SYSTEM_Kontakty_BonusPoints (ID_Partner ,ID_Document ) SELECT  " & IDPartner & ",-2 end "
          comm.ExecuteNonQuery()
          comm.CommandText = "UPDATE     SYSTEM_Kontakty_BonusPoints SET        Points=" & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Points) & " ,            Date=" & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(FirstDate) & " ,            ID_Partner =" & IDPartner & ",             ID_Document =-2 WHERE      ID_Partner=" & IDPartner & " AND ID_Document=-2 "
          comm.ExecuteNonQuery()

        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
      End Using
    End Sub

    ''' <summary>
    ''' True only for a positive document ID. A missing row gives 0 and an error gives -1, so both
    ''' give False.
    ''' </summary>
    Public Shared ReadOnly Property HasDocumentConnection(IDUsedPoints As Integer) As Boolean
      Get
        Try
          If DocumentConnectionID(IDUsedPoints) > 0 Then
            Return True
          Else
            Return False
          End If
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          Return False
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Returns 0 when the spending row does not exist and -1 when the query fails, so the sign
    ''' tells the two cases apart.
    ''' </summary>
    Public Shared ReadOnly Property DocumentConnectionID(IDUsedPoints As Integer) As Integer
      Get
        Try
          Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
            comm.CommandText = "SELECT ID_Document FROM SYSTEM_Kontakty_BonusPointsUsing with (nolock) where ID = " & IDUsedPoints & "  "
            Return comm.ScalarInt32(0)
          End Using
        Catch ex As Exception
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          Return -1
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Recalculates the points an invoice earns and replaces its earned row. Nothing happens when
    ''' the global bonus system is off or the customer type is Disabled. When the invoice is not
    ''' eligible, its earned row is removed. When the customer's profile is not valid, the existing
    ''' row is left as it is. An error anywhere is only logged.
    ''' </summary>
    Public Shared Sub RecountPoints(IDDocument As Integer)
      Using comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
        Try
          If ERP.Config.Configuration(Of ERP.Config.[Global].BonusPoints.BonusPoints).O.BonusSystemEnabled Then
            'Pokud není faktura povolena pro výpočet bonusu
            If Not Documents.Invoices.Issued.Invoice.BonusPointsEnabled(IDDocument) Then
              RemovePoints(IDDocument)
              'Konec
              Exit Sub
            End If

            ' Customer and invoice date are read once here, and the date is what the profile's
            ' validity window is checked against.
            Dim IDCustomer As Integer = Documents.Invoices.Issued.Invoice.IDCustomer(IDDocument)
            Dim DatumAkce As Date = Documents.Invoices.Issued.Invoice.Datum(IDDocument)
            Dim BonusSystemAkce As Partners.BonusPointsTypes = Partners.Customer.BonusPointsType(IDCustomer)

            Dim CustomerProfileID As Integer = -1
            Dim CustomerProfile As New BonusPointsProfile(False)
            ' A profile is loaded only for UseProfil customers. For the other types,
            ' CustomerProfile stays as the placeholder built with False.
            If BonusSystemAkce = ERP.Partners.BonusPointsTypes.UseProfil Then
              CustomerProfileID = Partners.Customer.BonusPointsProfilID(IDCustomer)
              CustomerProfile = Profile(CustomerProfileID)
              ' The method stops before the delete and insert, so an invalid profile keeps the
              ' invoice's previous earned points instead of clearing them.
              If Not CustomerProfile.isValid Then
                Exit Sub
              End If
            End If

            'Pokud je systén nastaven 
            If BonusSystemAkce <> ERP.Partners.BonusPointsTypes.Disabled Then

              'Hodnota bodu prodej
              Dim BonusHodnotaFaktura As Double = Config.Configuration(Of Config.[Global].BonusPoints.BonusPoints).O.PointValueForSell
              'Hodnota bodu vraceni
              Dim BonusHodnotaDobropis As Double = Config.Configuration(Of Config.[Global].BonusPoints.BonusPoints).O.PointValueForTakeBack

              'Celkem body 
              Dim BonusBodyCelkem As Double = 0

              'Cely sql prikaz
              Dim mainBonusCommand As String = "
 SELECT       ID_Produkt, 
              Mnozstvi_Vydej, 
				Cena_Celkem_PoSleve, 
				Skupiny.BonusSystem_Individual as BonusSystem_Individual_Skupina , 
				Skupiny.BonusSystem_HodnotaFaktura as BonusSystem_HodnotaFaktura_Skupina , 
				Skupiny.BonusSystem_HodnotaDobropis as BonusSystem_HodnotaDobropis_Skupina , 
				SKLAD_Produkty.BonusSystem_Individual as BonusSystem_Individual_Produkt, 
				SKLAD_Produkty.BonusSystem_HodnotaFaktura as BonusSystem_HodnotaFaktura_Produkt , 
				SKLAD_Produkty.BonusSystem_HodnotaDobropis as BonusSystem_HodnotaDobropis_Produkt , 
				Dodavatele.BonusSystem_Individual as BonusSystem_Individual_Dodavatel, 
				Dodavatele.BonusSystem_HodnotaFaktura as BonusSystem_HodnotaFaktura_Dodavatel, 
				Dodavatele.BonusSystem_HodnotaDobropis as BonusSystem_HodnotaDobropis_Dodavatel,  
				Skupiny.Tecdoc_BrandName as Vyrobce, 
				isnull(CASE WHEN isnull(Cena_MJ_Nakupni,0)=0 THEN 100 ELSE  100 / (DOKLADY_Polozky.Cena_MJ_Nakupni * Mnozstvi_Vydej) *  (Cena_Celkem_PoSleve - (DOKLADY_Polozky.Cena_MJ_Nakupni * Mnozstvi_Vydej)) END ,0.00) as Obchodni_Marze_Procenta,   
				ISNULL(CASE WHEN Level2.ID IS NOT NULL THEN Level2.Koeficient WHEN Level1.ID IS NOT NULL THEN Level1.Koeficient WHEN Level0.ID IS NOT NULL THEN Level0.Koeficient ELSE 1.0 END, 1.0) Akce_Koeficient, 
				ISNULL(CASE WHEN Level2.ID IS NOT NULL THEN Level2.UseEvenForPriceValuating WHEN Level1.ID IS NOT NULL THEN Level1.UseEvenForPriceValuating WHEN Level0.ID IS NOT NULL THEN Level0.UseEvenForPriceValuating ELSE 0 END, 0) UseEvenForPriceValuating, 
				ISNULL(Skupina.Body, 0.00) Akce_Body 
				
 FROM			DOKLADY_Polozky                     with (nolock) 
 LEFT JOIN    SKLAD_Produkty                      with (nolock) ON DOKLADY_Polozky.ID_Produkt=SKLAD_Produkty.ID 
 LEFT JOIN    SKLAD_Produkty Skupiny              with (nolock) ON Skupiny.ID=SKLAD_Produkty.ID_Parent 
 LEFT JOIN    SYSTEM_Kontakty Dodavatele          with (nolock) ON Dodavatele.ID=SKLAD_Produkty.ID_Dodavatel  
 LEFT JOIN    (select max(SKLAD_Produkty_Akce_PolozkyZaBody.ID) ID, ID_PSkupina, ID_PPodskupina from SKLAD_Produkty_Akce_PolozkyZaBody with (nolock) JOIN SKLAD_PRODUKTY_Akce with (nolock) on SKLAD_PRODUKTY_Akce.ID = SKLAD_Produkty_Akce_PolozkyZaBody.ID_Akce WHERE SKLAD_PRODUKTY_Akce.Datum_Do >= Convert(date, getdate()) group by ID_PSkupina, ID_PPodskupina) Level2_MaxID ON Level2_MaxID.ID_PPodskupina = Skupiny.ID_Podskupina AND Level2_MaxID.ID_PSkupina = Skupiny.ID_Skupina 
 LEFT JOIN    SKLAD_Produkty_Akce_PolozkyZaBody Level2 with (nolock) ON Level2.ID = Level2_MaxID.ID  
 LEFT JOIN    (select max(SKLAD_Produkty_Akce_PolozkyZaBody.ID) ID, ID_PSkupina, ID_PPodskupina from SKLAD_Produkty_Akce_PolozkyZaBody with (nolock) JOIN SKLAD_PRODUKTY_Akce with (nolock) on SKLAD_PRODUKTY_Akce.ID = SKLAD_Produkty_Akce_PolozkyZaBody.ID_Akce WHERE SKLAD_PRODUKTY_Akce.Datum_Do >= Convert(date, getdate()) group by ID_PSkupina, ID_PPodskupina) Level1_MaxID ON Level1_MaxID.ID_PPodskupina = -1 AND Level1_MaxID.ID_PSkupina = Skupiny.ID_Skupina 
 LEFT JOIN    SKLAD_Produkty_Akce_PolozkyZaBody Level1 with (nolock) ON Level1.ID = Level1_MaxID.ID 
 LEFT JOIN    (select max(SKLAD_Produkty_Akce_PolozkyZaBody.ID) ID, ID_PSkupina, ID_PPodskupina from SKLAD_Produkty_Akce_PolozkyZaBody with (nolock) JOIN SKLAD_PRODUKTY_Akce with (nolock) on SKLAD_PRODUKTY_Akce.ID = SKLAD_Produkty_Akce_PolozkyZaBody.ID_Akce WHERE SKLAD_PRODUKTY_Akce.Datum_Do >= Convert(date, getdate()) group by ID_PSkupina, ID_PPodskupina) Level0_MaxID ON Level0_MaxID.ID_PPodskupina = -1 AND Level0_MaxID.ID_PSkupina = -1 
 LEFT JOIN    SKLAD_Produkty_Akce_PolozkyZaBody Level0 with (nolock) ON Level0.ID = Level0_MaxID.ID  
 LEFT JOIN    (select max(Body) Body, ID_Skupina from SKLAD_Produkty_Akce_PolozkyZaBody with (nolock) JOIN SKLAD_PRODUKTY_Akce on SKLAD_PRODUKTY_Akce.ID = SKLAD_Produkty_Akce_PolozkyZaBody.ID_Akce where ID_Skupina > 0 AND SKLAD_PRODUKTY_Akce.Datum_Do >= Convert(date, getdate()) group by ID_Skupina) Skupina ON Skupina.ID_Skupina = Skupiny.ID 
 WHERE        DOKLADY_Polozky.ID_Doklad = " & IDDocument & " 
          AND DOKLADY_Polozky.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Zbozi) & " "


              ' The query reads only goods lines of the invoice, together with the settings of the
              ' product, its parent product and its supplier. The margin percentage is 100 / cost
              ' × profit, where cost = unit purchase price × quantity. Example: unit cost 80,
              ' quantity 2 and line total 200 give 100 / 160 × 40 = 25. When the purchase price is
              ' zero the margin is 100.
              comm.CommandText = mainBonusCommand

              'Pokud nemůže projít celý seznam a svých polozkách
              While comm.Read

                'Pocet bodů (zde koeficient)
                Dim akce_mnozstvi As Double = comm.ReadDouble("Mnozstvi_Vydej")
                ' The coefficient comes from the most specific campaign item whose campaign
                ' Datum_Do is today or later. A match on group and subgroup wins, then a match on
                ' group with subgroup -1, then the entry with both set to -1, and otherwise 1.0.
                ' Within each level the highest item ID wins.
                Dim akce_Koeficient As Double = comm.ReadDouble("Akce_Koeficient")
                ' Akce_Body is the largest Body among active campaign items for the parent
                ' product, and 0 when there is none.
                Dim akce_body As Double = comm.ReadDouble("Akce_Body")
                ' Fixed campaign points per unit take priority over every other rule. The quantity
                ' is signed, so a return subtracts. Example: Body 5 and quantity -3 give -15.
                If akce_body > 0 Then
                  BonusBodyCelkem = BonusBodyCelkem + (akce_body * akce_mnozstvi)
                Else
                  'Bonus nastaven na individual na PRODUKTECH
                  If comm.ReadInt32("BonusSystem_Individual_Produkt") = 1 Then
                    'Nákup
                    If akce_mnozstvi > 0 Then
                      ' Product-level rule: |value| × |quantity| × coefficient. Sales use the
                      ' invoice value and add, returns use the credit-note value and subtract.
                      ' Example: credit value 2, quantity -3 and coefficient 1.5 subtract 9.
                      BonusBodyCelkem = BonusBodyCelkem + ((Math.Abs(comm.ReadDouble("BonusSystem_HodnotaFaktura_Produkt")) * Math.Abs(akce_mnozstvi)) * akce_Koeficient)
                      'Vrácení
                    Else
                      BonusBodyCelkem = BonusBodyCelkem - ((Math.Abs(comm.ReadDouble("BonusSystem_HodnotaDobropis_Produkt")) * Math.Abs(akce_mnozstvi)) * akce_Koeficient)
                    End If
                    'Bonus nastaven na individual na SKUPINĚ
                  ElseIf comm.ReadInt32("BonusSystem_Individual_Skupina") = 1 Then
                    'Nákup
                    If akce_mnozstvi > 0 Then
                      ' Group-level rule, reached only when the product has no individual setting,
                      ' using the same formula with the group's values.
                      BonusBodyCelkem = BonusBodyCelkem + ((Math.Abs(comm.ReadDouble("BonusSystem_HodnotaFaktura_Skupina")) * Math.Abs(akce_mnozstvi)) * akce_Koeficient)
                      'Vrácení
                    Else
                      BonusBodyCelkem = BonusBodyCelkem - ((Math.Abs(comm.ReadDouble("BonusSystem_HodnotaDobropis_Skupina")) * Math.Abs(akce_mnozstvi)) * akce_Koeficient)
                    End If
                  Else
                    'Pokud má skupina a dodavatel individual
                    Dim dodavatelIndividualValue = Math.Abs(comm.ReadDouble("BonusSystem_HodnotaFaktura_Dodavatel"))
                    ' The supplier rule applies only when its flag is 1 and its invoice value is
                    ' non-zero. That value acts as a price per point for both sales and returns.
                    ' Example: a line of 1000 with a value of 200 gives 5 points.
                    If comm.ReadInt32("BonusSystem_Individual_Dodavatel") = 1 And dodavatelIndividualValue > 0 Then
                      ' Nákup
                      If akce_mnozstvi > 0 Then
                        BonusBodyCelkem = BonusBodyCelkem + (Math.Abs(comm.ReadDouble("Cena_Celkem_PoSleve")) / dodavatelIndividualValue)
                        'Vrácení
                      Else
                        BonusBodyCelkem = BonusBodyCelkem - (Math.Abs(comm.ReadDouble("Cena_Celkem_PoSleve")) / dodavatelIndividualValue)
                      End If
                    Else
                      'Bonus nastaven aby simuloval nastaveny hodnoty v bonus systemu
                      Select Case BonusSystemAkce
                        ' Global rule: |line total| divided by the configured sell or take-back
                        ' value. The campaign coefficient applies only when
                        ' UseEvenForPriceValuating is 1. Example: 300 / 30 = 10, and with
                        ' coefficient 2 and the flag set, 20.
                        Case Partners.BonusPointsTypes.UseSystem
                          If akce_mnozstvi > 0 Then
                            BonusBodyCelkem = BonusBodyCelkem + ((Math.Abs(comm.ReadDouble("Cena_Celkem_PoSleve")) / BonusHodnotaFaktura) * (If(comm.ReadInt32("UseEvenForPriceValuating") = 1, akce_Koeficient, 1)))
                          Else
                            BonusBodyCelkem = BonusBodyCelkem - ((Math.Abs(comm.ReadDouble("Cena_Celkem_PoSleve")) / BonusHodnotaDobropis) * (If(comm.ReadInt32("UseEvenForPriceValuating") = 1, akce_Koeficient, 1)))
                          End If
                        ' Customer types other than UseSystem and UseProfil add nothing on this
                        ' path.
                        Case Partners.BonusPointsTypes.UseProfil
                          'body beru pokud jsou splnené všechny podminky
                          'Výrobce
                          'Marže
                          'Podminky
                          Dim vyrobce As String = comm.ReadString("Vyrobce")
                          Dim marze As Double = comm.ReadDouble("Obchodni_Marze_Procenta")
                          With CustomerProfile
                            ' A line outside the profile's date window, checked against the
                            ' invoice date, earns nothing.
                            If .CheckDate(DatumAkce) Then

                              'Brand limiting
                              If .SelectedBrands Then
                                ' Exit Select skips only the current line, and the loop continues
                                ' with the next one.
                                If .SelectedBrandsList.Contains(vyrobce) = False Then Exit Select
                              End If

                              'Profit limiting
                              If .MinimumProfit Then
                                ' Example: a minimum of 15 and a line margin of 12 means the line
                                ' is skipped.
                                If CustomerProfile.MinimumProfitValue > marze Then Exit Select
                              End If

                              If akce_mnozstvi > 0 Then
                                ' Sales divide by the profile's sale value and returns divide by
                                ' its return value, both taken from the profile row.
                                BonusBodyCelkem = BonusBodyCelkem + (Math.Abs(comm.ReadDouble("Cena_Celkem_PoSleve")) / .ValuePerPoint)
                              Else
                                BonusBodyCelkem = BonusBodyCelkem - (Math.Abs(comm.ReadDouble("Cena_Celkem_PoSleve")) / .ValuePerPointReturn)
                              End If
                            End If
                          End With
                      End Select

                    End If
                  End If
                End If

              End While

              'Smazani zaznamu o externiku
              comm.CommandText = "DELETE   SYSTEM_Kontakty_BonusPoints WHERE ID_Document=" & IDDocument
              ' Delete and insert keep one earned row per invoice, and a total of 0 still produces
              ' a row. Partner and date are read from the invoice again, with the date taken from
              ' its DUZP.
              comm.ExecuteNonQuery()
              'Vlozeni zaznamu o externiku
              comm.CommandText = "INSERT INTO    SYSTEM_Kontakty_BonusPoints " & _
                    "               (               ID_Partner," & _
                    "                ID_Document," & _
                    "                Date," & _
                    "                Points                " & _
                    ") SELECT         " & Documents.Invoices.Issued.Invoice.IDCustomer(IDDocument) & ",                " & IDDocument & ",                " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Documents.Invoices.Issued.Invoice.DUZP(IDDocument)) & ",                " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(BonusBodyCelkem) & "                "
              comm.ExecuteNonQuery()

            End If
          End If

        Catch ex As Exception
          ' The catch covers the whole calculation, and the caller gets no signal that the recount
          ' failed.
          ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
      End Using
    End Sub

  End Class

End Namespace
