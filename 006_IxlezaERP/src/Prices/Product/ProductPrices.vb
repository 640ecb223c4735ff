Imports Ixleza.ERP.Errors

Namespace Prices.Product
    ''' <summary>
    ''' Shared helpers that read and write product prices. A currency ID of -1 selects the
    ''' domestic-currency table SKLAD_Produkty_Ceny, and any other ID selects
    ''' SKLAD_Produkty_Ceny_Cizi filtered by ID_Mena. Every member logs errors and swallows them, so
    ''' getters return 0.00 on failure and setters write nothing.
    ''' </summary>
    Public Class ProductPrices

        ''' <summary>
        ''' Vrací standardní MD Prodejní cenu produktu. 
        '''
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID MD produktu</param>

        Public Shared ReadOnly Property RetailPrice(IDProdukt As Integer, IDArea As Integer) As Double
            Get
                ' Delegates with IDMena = -1, so the price is read in domestic currency.
                Return RetailPrice(IDProdukt, IDArea, -1)
            End Get
        End Property

        ''' <summary>
        ''' Vrací prodejní cenu produktu. Je-li ponechána hodnota -1, je vrácena cena v tuzemské měně. 
        '''
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID MD produktu</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        ''' <param name="IDMena">ID Cizí měny, musí existovat v aplikaci. Hodnota -1 značí Tuzemskou měnu. </param>
        Public Shared ReadOnly Property RetailPrice(IDProdukt As Integer, IDArea As Integer, IDMena As Integer) As Double
            Get
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        ' The function takes product, currency, area in that order, unlike this
                        ' property's parameters. It also gets the product's purchase price, and
                        ' 0.00 when the product has no row or a NULL Cena_Nakupni. Only the row
                        ' for price level 0 is returned.
                        oCmd.CommandText = "SELECT FinalRetailPrice from dbo.fn_PriceProduct (" & IDProdukt & "," & IDMena & "," & IDArea & ", isnull((SELECT Cena_Nakupni FROM SKLAD_Produkty WHERE ID=" & IDProdukt & "),0.00)) where IDPriceLevel = 0"
                        Return oCmd.ScalarDouble
                    Catch ex As Exception
                        ' A failed query is logged and reported as 0.00, so callers cannot tell a
                        ' failure from a zero price.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.00
                    End Try
                End Using

            End Get
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje standardní MD Prodejní cenu produktu. 
        '''
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID MD produktu</param>

        Public Shared Property RetailPriceStatic(IDProdukt As Integer, IDArea As Integer) As Double
            Get
                ' Delegates with IDMena = -1, so the price is read in domestic currency.
                Return RetailPriceStatic(IDProdukt, IDArea, -1)
            End Get
            Set(value As Double)
                ' Delegates with IDMena = -1, so the price is written in domestic currency.
                RetailPriceStatic(IDProdukt, IDArea, -1) = value
            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje prodejní cenu produktu. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID MD produktu</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        ''' <param name="IDMena">ID Cizí měny, musí existovat v aplikaci. Hodnota -1 značí Tuzemskou měnu. </param>
        Public Shared Property RetailPriceStatic(IDProdukt As Integer, IDArea As Integer, IDMena As Integer) As Double
            Get
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        If IDMena = -1 Then
                            ' Level 0 is the base selling price. isnull maps a NULL ID_Area to -1,
                            ' so passing -1 matches rows stored without an area.
                            oCmd.CommandText = "SELECT Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE ID_Hladina=0 AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        Else
                            ' Same lookup as the domestic branch, but in the foreign-currency
                            ' table and additionally filtered by ID_Mena.
                            oCmd.CommandText = "SELECT Cena_Prodejni FROM SKLAD_Produkty_Ceny_Cizi with (nolock) WHERE ID_Mena=" & IDMena & " AND ID_Hladina=0 AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        End If
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.00
                    End Try
                End Using
            End Get
            Set(value As Double)
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try

                        ' Arguments are positional: currency, product, level, area, user, 1,
                        ' discount percent, discount amount, final price. Every call to this
                        ' procedure in the class follows the same order.
                        oCmd.CommandText &= vbNewLine & "EXEC   PRICES_UpdateProductPriceInLevel "
                        oCmd.CommandText &= vbNewLine & "       " & IDMena & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDProdukt & ", "
                        ' Level 0 with both discounts at zero stores value as the base selling
                        ' price.
                        oCmd.CommandText &= vbNewLine & "       " & 0 & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDArea & ", "
                        ' The row is attributed to the current session user. If the session has no
                        ' user, the catch logs the error and nothing is written.
                        oCmd.CommandText &= vbNewLine & "       " & Session.Info.User.ID & ", "
                        oCmd.CommandText &= vbNewLine & "       " & 1 & ", "
                        ' A literal 0.00 renders as "0", so it needs no SQL formatting.
                        oCmd.CommandText &= vbNewLine & "       " & 0.00 & ", "
                        oCmd.CommandText &= vbNewLine & "       " & 0.00 & ", "
                        ' Doubles go through ToSQLFormat because a plain & concatenation formats
                        ' by the current culture, which may use a decimal comma.
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(value) & " "
                        oCmd.ExecuteNonQuery(Ixleza.ElvaLia.SQLClient.eCommandTypes.UPDATE)

                    Catch ex As Exception
                        ' The error is only logged, and the caller is not told the write failed.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

                    End Try

                End Using


            End Set
        End Property


        ''' <summary>
        ''' Vrací, nebo nastavuje standardní Marži prodejní ceny produktu. 
        '''
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID MD produktu</param>
        Public Shared Property RetailPriceMargin(IDProdukt As Integer, IDArea As Integer) As Double
            Get
                ' Delegates with IDMena = -1, so the margin is read in domestic currency.
                Return RetailPriceMargin(IDProdukt, IDArea, -1)
            End Get
            Set(value As Double)
                ' Delegates with IDMena = -1, so the margin is written in domestic currency.
                RetailPriceMargin(IDProdukt, IDArea, -1) = value
            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje cenovou marži v rámci prodejní ceny produktu. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        ''' <param name="IDMena">ID Cizí měny, musí existovat v aplikaci. Hodnota -1 značí Tuzemskou měnu. </param>
        Public Shared Property RetailPriceMargin(IDProdukt As Integer, IDArea As Integer, IDMena As Integer) As Double
            Get
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        If IDMena = -1 Then
                            ' Reads the margin percentage stored on the base level 0 row.
                            oCmd.CommandText = "SELECT Marze_Procenta FROM SKLAD_Produkty_Ceny with (nolock) WHERE ID_Hladina=0 AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        Else
                            oCmd.CommandText = "SELECT Marze_Procenta FROM SKLAD_Produkty_Ceny_Cizi with (nolock) WHERE ID_Mena=" & IDMena & " AND ID_Hladina=0 AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        End If

                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.00

                    End Try
                End Using
            End Get
            Set(value As Double)
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try

                        ' Arguments: currency, product, area, user, 1, margin. This procedure
                        ' takes no price-level argument.
                        oCmd.CommandText &= vbNewLine & "EXEC   PRICES_UpdateProductRetailMargin "
                        oCmd.CommandText &= vbNewLine & "       " & IDMena & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDProdukt & ", "

                        oCmd.CommandText &= vbNewLine & "       " & IDArea & ", "
                        oCmd.CommandText &= vbNewLine & "       " & Session.Info.User.ID & ", "
                        oCmd.CommandText &= vbNewLine & "       " & 1 & ", "
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(value) & " "
                        oCmd.ExecuteNonQuery(Ixleza.ElvaLia.SQLClient.eCommandTypes.UPDATE)

                    Catch ex As Exception
                        ' The error is only logged, and the caller is not told the write failed.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

                    End Try

                End Using

            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje cenu produktu v rámci cenové hladiny. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''  
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDHladina">Standardní ID cenové hladiny</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        Public Shared Property LevelPrice(IDProdukt As Integer, IDHladina As Integer, IDArea As Integer) As Double
            Get
                ' Delegates with IDMena = -1, so the level price is read in domestic currency.
                Return LevelPrice(IDProdukt, IDHladina, IDArea, -1)
            End Get
            Set(value As Double)
                ' Delegates with IDMena = -1, so the level price is written in domestic currency.
                LevelPrice(IDProdukt, IDHladina, IDArea, -1) = value
            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje cenu produktu v rámci cenové hladiny. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''  
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDHladina">Standardní ID cenové hladiny</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        ''' <param name="IDMena">ID Cizí měny, musí existovat v aplikaci. Hodnota -1 značí Tuzemskou měnu.</param>
        Public Shared Property LevelPrice(IDProdukt As Integer, IDHladina As Integer, IDArea As Integer, IDMena As Integer) As Double
            Get
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        If IDMena = -1 Then
                            oCmd.CommandText = "SELECT Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE ID_Hladina=" & IDHladina & " AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        Else
                            oCmd.CommandText = "SELECT Cena_Prodejni FROM SKLAD_Produkty_Ceny_Cizi with (nolock) WHERE ID_Mena=" & IDMena & " AND ID_Hladina=" & IDHladina & " AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        End If
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.00
                    End Try
                End Using
            End Get
            Set(value As Double)
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        ' A zero base price is never written, and the property exits without
                        ' touching the database. A zero price on other levels is still written.
                        If value = 0 And IDHladina = 0 Then Exit Property
                        Dim iRetailPrice As Double = 0.00
                        Dim iMarge As Double = 0.00
                        Dim iAmount As Double = 0.00
                        ' For level 0 the written value is the base price itself, so margin and
                        ' amount stay 0.
                        If IDHladina = 0 Then
                            iRetailPrice = value
                        Else
                            ' Other levels measure their discount against the base price in the
                            ' same area and currency. A failed read returns 0, which leaves both
                            ' discounts at 0.
                            iRetailPrice = RetailPriceStatic(IDProdukt, IDArea, IDMena)
                        End If
                        ' The check guards the division below against a zero base price. It also
                        ' keeps level 0 from getting a discount.
                        If iRetailPrice > 0 And IDHladina > 0 Then
                            ' Discount percentage of the level price below the base price.
                            ' Example: base 200 and value 150 give (100 / 200) * 50 = 25. A value
                            ' above the base yields a negative percentage.
                            iMarge = (100 / iRetailPrice) * (iRetailPrice - value)
                            ' Absolute discount. The same example gives 200 - 150 = 50.
                            iAmount = iRetailPrice - value
                        End If
                        oCmd.CommandText &= vbNewLine & "EXEC   PRICES_UpdateProductPriceInLevel "
                        oCmd.CommandText &= vbNewLine & "       " & IDMena & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDProdukt & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDHladina & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDArea & ", "
                        oCmd.CommandText &= vbNewLine & "       " & Session.Info.User.ID & ", "
                        oCmd.CommandText &= vbNewLine & "       " & 1 & ", "
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(iMarge) & ", "
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(iAmount) & ", "
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(value) & " "
                        oCmd.ExecuteNonQuery(Ixleza.ElvaLia.SQLClient.eCommandTypes.UPDATE)
                    Catch ex As Exception
                        ' The error is only logged, and the caller is not told the write failed.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try

                End Using
            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje slevu v procentech produktu v rámci cenové hladiny. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''  
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDHladina">Standardní ID cenové hladiny</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        Public Shared Property LevelDiscount(IDProdukt As Integer, IDHladina As Integer, IDArea As Integer) As Double
            Get
                ' Delegates with IDMena = -1, so the discount is read in domestic currency.
                Return LevelDiscount(IDProdukt, IDHladina, IDArea, -1)
            End Get
            Set(value As Double)
                ' Delegates with IDMena = -1, so the discount is written in domestic currency.
                LevelDiscount(IDProdukt, IDHladina, IDArea, -1) = value
            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje slevu v procentech produktu v rámci cenové hladiny. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''  
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDHladina">Standardní ID cenové hladiny</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        ''' <param name="IDMena">ID Cizí měny, musí existovat v aplikaci. Hodnota -1 značí Tuzemskou měnu. </param>
        Public Shared Property LevelDiscount(IDProdukt As Integer, IDHladina As Integer, IDArea As Integer, IDMena As Integer) As Double
            Get
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        If IDMena = -1 Then
                            oCmd.CommandText = "SELECT Rabat_Procenta FROM SKLAD_Produkty_Ceny with (nolock) WHERE ID_Hladina=" & IDHladina & " AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        Else
                            oCmd.CommandText = "SELECT Rabat_Procenta FROM SKLAD_Produkty_Ceny_Cizi with (nolock) WHERE ID_Mena=" & IDMena & " AND ID_Hladina=" & IDHladina & " AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        End If
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.00
                    End Try
                End Using
            End Get
            Set(value As Double)
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        ' The percentage applies to the level-0 price of the same area and
                        ' currency. If that price reads as 0, the amount and final price are both
                        ' written as 0.
                        Dim ilandPrice As Double = 0.00
                        If Not TryReadBasePrice(IDProdukt, IDArea, IDMena, ilandPrice) Then Exit Property
                        oCmd.CommandText &= vbNewLine & "EXEC   PRICES_UpdateProductPriceInLevel "
                        oCmd.CommandText &= vbNewLine & "       " & IDMena & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDProdukt & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDHladina & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDArea & ", "
                        oCmd.CommandText &= vbNewLine & "       " & Session.Info.User.ID & ", "
                        oCmd.CommandText &= vbNewLine & "       " & 1 & ", "
                        ' value is the discount percentage and is stored unchanged.
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(value) & ", "
                        ' Amount = base / 100 * percent. Example: base 200 and 10 % give 20.
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(ilandPrice / 100 * value) & ", "
                        ' Final price = base minus amount. The same example gives 180.
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(ilandPrice - (ilandPrice / 100 * value)) & " "
                        oCmd.ExecuteNonQuery(Ixleza.ElvaLia.SQLClient.eCommandTypes.UPDATE)
                    Catch ex As Exception
                        ' The error is only logged, and the caller is not told the write failed.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using

            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje slevu v hodnotě ceny produktu v rámci cenové hladiny. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''  
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDHladina">Standardní ID cenové hladiny</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        Public Shared Property LevelDiscountAmount(IDProdukt As Integer, IDHladina As Integer, IDArea As Integer) As Double
            Get
                ' Delegates with IDMena = -1, so the discount amount is read in domestic currency.
                Return LevelDiscountAmount(IDProdukt, IDHladina, IDArea, -1)
            End Get
            Set(value As Double)
                ' Delegates with IDMena = -1, so the discount amount is written in domestic
                ' currency.
                LevelDiscountAmount(IDProdukt, IDHladina, IDArea, -1) = value
            End Set
        End Property

        ''' <summary>
        ''' Vrací, nebo nastavuje slevu v hodnotě ceny produktu v rámci cenové hladiny. Je-li ponechána hodnota -1, je nastavena, nebo vrácena cena v tuzemské měně. 
        '''  
        ''' </summary>
        ''' <param name="IDProdukt">Standardní ID produktu</param>
        ''' <param name="IDHladina">Standardní ID cenové hladiny</param>
        ''' <param name="IDArea">Filtr příslušnosti k organizační jednotce. Hodnota -1 značí jakoukoliv hodnotu IDArea</param>
        ''' <param name="IDMena">ID Cizí měny, musí existovat v aplikaci. Hodnota -1 značí Tuzemskou měnu. </param>
        Public Shared Property LevelDiscountAmount(IDProdukt As Integer, IDHladina As Integer, IDArea As Integer, IDMena As Integer) As Double
            Get
                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        If IDMena = -1 Then
                            oCmd.CommandText = "SELECT Rabat_Castka FROM SKLAD_Produkty_Ceny with (nolock) WHERE ID_Hladina=" & IDHladina & " AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        Else
                            oCmd.CommandText = "SELECT Rabat_Castka FROM SKLAD_Produkty_Ceny_Cizi with (nolock) WHERE ID_Mena=" & IDMena & " AND ID_Hladina=" & IDHladina & " AND ID_Produkt=" & IDProdukt & " AND isnull(ID_Area,-1)=" & IDArea
                            Return oCmd.ScalarDouble
                        End If
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.00
                    End Try
                End Using
            End Get
            Set(value As Double)

                ' Zero or negative amounts are ignored and nothing is written. This check and the
                ' base-price read run outside the Try; a failed read is logged and nothing is
                ' written.
                If value <= 0 Then Exit Property
                Dim ilandPrice As Double = 0.00
                If Not TryReadBasePrice(IDProdukt, IDArea, IDMena, ilandPrice) Then Exit Property
                ' A zero base price is replaced by the amount to avoid dividing by zero. The
                ' result is a 100 % discount and a final price of 0.
                If ilandPrice = 0 Then ilandPrice = value

                Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try

                        oCmd.CommandText &= vbNewLine & "EXEC   PRICES_UpdateProductPriceInLevel "
                        oCmd.CommandText &= vbNewLine & "       " & IDMena & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDProdukt & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDHladina & ", "
                        oCmd.CommandText &= vbNewLine & "       " & IDArea & ", "
                        oCmd.CommandText &= vbNewLine & "       " & Session.Info.User.ID & ", "
                        oCmd.CommandText &= vbNewLine & "       " & 1 & ", "
                        ' Percent = 100 / base * amount. Example: base 200 and amount 30 give 15.
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(100 / ilandPrice * value) & ", "
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(value) & ", "
                        ' Final price = base minus amount. The same example gives 170, and an
                        ' amount above the base gives a negative price.
                        oCmd.CommandText &= vbNewLine & "       " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(ilandPrice - value) & " "
                        oCmd.ExecuteNonQuery(Ixleza.ElvaLia.SQLClient.eCommandTypes.UPDATE)
                    Catch ex As Exception
                        ' The error is only logged, and the caller is not told the write failed.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ' Reads the level 0 price like RetailPriceStatic, but returns False when the read fails.
        Private Shared Function TryReadBasePrice(IDProdukt As Integer, IDArea As Integer, IDMena As Integer, ByRef price As Double) As Boolean
            Using oCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                Try
                    If IDMena = -1 Then
                        oCmd.CommandText = "SELECT Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE ID_Hladina=0"
                    Else
                        oCmd.CommandText = "SELECT Cena_Prodejni FROM SKLAD_Produkty_Ceny_Cizi with (nolock) WHERE ID_Mena=" & oCmd.AddParameter("@IDMena", SqlDbType.Int, IDMena) & " AND ID_Hladina=0"
                    End If
                    oCmd.CommandText &= " AND ID_Produkt=" & oCmd.AddParameter("@IDProdukt", SqlDbType.Int, IDProdukt) & " AND isnull(ID_Area,-1)=" & oCmd.AddParameter("@IDArea", SqlDbType.Int, IDArea)
                    price = oCmd.ScalarDouble
                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

    End Class
End Namespace
