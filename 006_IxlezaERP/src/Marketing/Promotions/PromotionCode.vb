' Evaluates a promotion code a customer enters against the database and the basket items held in
' ValidationParams, and returns a PromotionCodeInfo with a status and the foreign-currency
' discount it would give. EvaluatePromoCode loads the code row, then checks the validity window,
' target group, one-use history and branch in that order. Only if the status is still Valid does
' it load the brand and catalog item limitations and sum the discount. Helper methods delete a
' code together with its limitations, or delete single limitation rows. Database exceptions are
' logged and swallowed, so callers get a status or a boolean and never an exception.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Ecommerce
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Namespace Marketing.Promotions


    Public Class PromotionCode


#Region " CLASSES "
        ''' <summary>
        ''' Carries the caller's input for one evaluation. The partner ID and currency go to the
        ''' PromoEvaluation base, which DiscountValueForeign enumerates as PromoEvaluationItem rows.
        ''' </summary>
        Public Class ValidationParams
            Inherits PromoEvaluation

            Public ReadOnly Property Code As String = ""
            ''' <summary>
            ''' The branch the customer is shopping in. It is compared only when the loaded code has
            ''' a branch greater than zero.
            ''' </summary>
            Public ReadOnly Property IDBranch As Integer = -1


            Public Sub New(Code As String, IDPartner As Integer, IDBranch As Integer, ForeignCurrency As ElvaLia.Culture.Currencies)
                MyBase.New(IDPartner, ForeignCurrency)
                Me._Code = Code
                Me._IDBranch = IDBranch
            End Sub
        End Class


        ''' <summary>
        ''' Result of one evaluation: the loaded code row, its limitation lists, and the status
        ''' decided by EvaluatePromoCode.
        ''' </summary>
        Public Class PromotionCodeInfo

            Public ReadOnly Property Params As ValidationParams = Nothing
            ''' <summary>
            ''' Stays _na if the database read throws before a status is set, or if the target group
            ''' matches none of the handled cases.
            ''' </summary>
            Public Property Status As PromotionCodeStatuses = PromotionCodeStatuses._na

            Public Property ID As Integer = -1
            Public Property IDBranch As Integer = -1
            Public Property IDTargetGroup As Ecommerce.TargetUserGroups = Ecommerce.TargetUserGroups.Everybody
            Public Property IDCustomerGroup As Integer = -1
            Public Property Code As String = ""
            Public Property Name As String = ""
            Public Property IDServiceItem As Integer = -1
            Public Property DiscountPercent As Double = 0
            Public Property OneUseOnly As Boolean = False

            ''' <summary>
            ''' Filled only by the DiscountValueForeign getter, which appends each item it
            ''' discounts.
            ''' </summary>
            Public ReadOnly Property AffectedItems As New List(Of PromoEvaluationItem)

            ''' <summary>
            ''' Sums PriceTotalForeign / 100 * DiscountPercent over the items that pass the brand
            ''' and catalog item filters. For example, items of 200 and 50 at 10% with BrandsLimited
            ''' and only the first item's brand listed give 20. GroupsLimited is not consulted here.
            ''' </summary>
            Public ReadOnly Property DiscountValueForeign As Double
                Get
                    Dim Val As Double = 0
                    For Each _Item As PromoEvaluationItem In Params
                        'Vyhodnotime podmienky pre promo code ..

                        'Brand ..
                        If Me.BrandsLimited And Not Me.Brands.Contains(_Item.BrandName) Then Continue For

                        'Catalog Item ..
                        If Me.CatalogItemsLimited And Not Me.CatalogItems.Contains(_Item.IDCatalogItem) Then Continue For

                        'Vyhodnotime hodnotu ..
                        Val += _Item.PriceTotalForeign / 100 * Me.DiscountPercent
                        Me.AffectedItems.Add(_Item)
                    Next
                    Return Val
                End Get
            End Property

            ''' <summary>
            ''' Nothing here is Date.MinValue. EvaluatePromoCode replaces a missing ValidTo with
            ''' tomorrow, so such a code counts as unexpired.
            ''' </summary>
            Public Property ValidFrom As Date = Nothing
            Public Property ValidTo As Date = Nothing

            'Limitations ..
            Public Property BrandsLimited As Boolean = False
            ''' <summary>
            ''' Consulted only when BrandsLimited is true, and filled by LoadLimitations. An empty
            ''' list under that flag excludes every item.
            ''' </summary>
            Public Property Brands As List(Of String) = New List(Of String)
            Public Property CatalogItemsLimited As Boolean = False
            Public Property CatalogItems As List(Of Integer) = New List(Of Integer)
            Public Property GroupsLimited As Boolean = False
            Public Property Groups As List(Of Integer) = New List(Of Integer)


            ''' <summary>
            ''' Keeps the params so that DiscountValueForeign can iterate the basket items later.
            ''' </summary>
            Public Sub New(ByVal params As ValidationParams)
                Me._Params = params
            End Sub
        End Class

#End Region
#Region " PUBLIC "


        ''' <summary>
        ''' Decides the status of the code in params and, when it applies, loads its limitations so
        ''' the discount can be read from the result.
        ''' </summary>
        Public Shared Function EvaluatePromoCode(ByVal params As ValidationParams) As PromotionCodeInfo
            Dim Result As New PromotionCodeInfo(params)
            Try
                'Nasledne nacitanie samotneho promo kodu
                Using SQL As New SQLCommand
                    Dim CMD As String = ""
                    CMD &= vbNewLine & "SELECT    * "
                    CMD &= vbNewLine & "FROM      MARKETING_PromotionCodes with (nolock) "
                    ' The code is upper-cased before lookup, and rows whose ValidTo has already
                    ' passed are filtered out here. An expired code therefore ends as
                    ' CodeNotFound, not CodeInvalid.
                    CMD &= vbNewLine & "WHERE     PromoCode = " & SQL.AddParameter("PromoCode", SqlDbType.NVarChar, Params.Code.ToUpper) & " And (ValidTo >= GetDate() or ValidTo is null) "
                    SQL.CommandText = CMD

                    ' The checks run in sequence, and later ones can overwrite earlier results. A
                    ' branch mismatch sets ValidNotApplicable even over CodeInvalid or
                    ' ValidAlreadyUsed. The one-use check and the limitation step run only while
                    ' the status is exactly Valid.
                    With Result
                        If SQL.Read Then
                            'Nacitanie zakladneho ..
                            .ID = SQL.ReadInt32("ID", -1)
                            .IDTargetGroup = DirectCast(SQL.ReadInt32("IDTargetGroup", 1), TargetUserGroups)
                            .IDCustomerGroup = SQL.ReadInt32("IDCustomerGroup", -1)
                            .IDBranch = SQL.ReadInt32("IDBranch", -1)
                            .Code = SQL.ReadString("PromoCode", "")
                            .Name = SQL.ReadString("PromoName", "")
                            .IDServiceItem = SQL.ReadInt32("IDDiscountItem", -1)
                            .DiscountPercent = SQL.ReadDouble("DiscountPercent", 0R)
                            .ValidFrom = SQL.ReadDateTime("ValidFrom", Nothing)
                            .ValidTo = SQL.ReadDateTime("ValidTo", Nothing)
                            ' Each limitation flag is true only when its column holds exactly 1.
                            ' Any other value, or the default 0, means no limitation.
                            .BrandsLimited = (SQL.ReadInt32("LimitedBrands", 0) = 1)
                            .CatalogItemsLimited = (SQL.ReadInt32("LimitedItems", 0) = 1)
                            .GroupsLimited = (SQL.ReadInt32("LimitedGroups", 0).ToString.ToInt32 = 1)
                            ' No default value is passed here, unlike the other reads.
                            .OneUseOnly = SQL.ReadInt32("OneUseOnly") = 1

                            'Na zaciatok nastavime ze je validny
                            If .ValidTo = Nothing Then .ValidTo = Now.AddDays(1)

                            'Najskor vyhodnotime cas platnosti ..
                            If .ValidFrom > Now Or .ValidTo < Now Then
                                ' Because the query already drops rows with a past ValidTo, this
                                ' branch mainly catches codes whose ValidFrom lies in the future.
                                ' A ValidFrom read as Nothing is the minimum date and passes.
                                .Status = PromotionCodeStatuses.CodeInvalid
                            Else
                                'Potom vyhodnotime ci je urceny pre konkretnu cielovku ..
                                Select Case .IDTargetGroup
                                    Case Ecommerce.TargetUserGroups.Everybody
                                        .Status = PromotionCodeStatuses.Valid

                                    Case Ecommerce.TargetUserGroups.NotRegisteredOnly
                                        ' A partner ID greater than zero counts as a registered
                                        ' customer; zero or negative counts as anonymous.
                                        If Params.IDPartner > 0 Then
                                            .Status = PromotionCodeStatuses.ValidNotApplicable
                                        Else
                                            .Status = PromotionCodeStatuses.Valid
                                        End If

                                    Case Ecommerce.TargetUserGroups.RegisteredOnly
                                        If Params.IDPartner > 0 Then
                                            .Status = PromotionCodeStatuses.Valid
                                        Else
                                            .Status = PromotionCodeStatuses.ValidNotApplicable
                                        End If
                                End Select
                            End If
                        Else
                            ' With no row, ID stays -1 and IDBranch stays -1. The later branch
                            ' check therefore cannot change this status.
                            .Status = PromotionCodeStatuses.CodeNotFound
                        End If

                        'Vyhodnotime ci pouziva iba raz ..
                        If .OneUseOnly AndAlso .Status = PromotionCodeStatuses.Valid Then
                            'Vyhodnotime ci uz nebol pouzity ..
                            If IsUsed(Params.IDPartner, Params.Code) Then .Status = PromotionCodeStatuses.ValidAlreadyUsed
                        End If

                        'Vyhodnotime pobocku ..
                        If .IDBranch > 0 And Not Params.IDBranch = .IDBranch Then .Status = PromotionCodeStatuses.ValidNotApplicable

                        'Vyhodnotime Customer Groupu ..
                        If .IDCustomerGroup = 0 Then
                            'Podmienka pte zatial nefunguje ..
                        End If

                        'Ak je stale Valid, naloadujeme Limitations ..
                        If .Status = PromotionCodeStatuses.Valid Then
                            'Pre urceny kod nacitame limitations 
                            LoadLimitations(Result)

                            'Vyhodnotime ci vobec nieco aj bude mat z toho len ..
                            If .DiscountValueForeign <= 0 Then .Status = PromotionCodeStatuses.ValidNotApplicable
                        End If

                    End With

                End Using
            Catch ex As Exception
                ' The partly filled Result is still returned below, with whatever status was
                ' reached before the failure.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Vyhodnoti ci je Promo kod uz pouzity ..
        ''' </summary>
        ''' <param name="IDPartner"></param>
        ''' <param name="PromoCode"></param>
        ''' <returns></returns>
        Private Shared Function IsUsed(IDPartner As Integer, PromoCode As String) As Boolean

            ' Called only for one-use codes that are still Valid. A code counts as used when any
            ' basket row for this partner carries it.
            Using SQL As New SQLCommand
                ' CASE EXISTS always yields exactly one row holding 1 or 0, so the scalar read has
                ' a value even when no basket matches.
                SQL.CommandText = "SELECT CASE WHEN EXISTS (SELECT ID FROM SHOP_Basket with (nolock) WHERE ID_Zakaznik = " & IDPartner & " and PromoCode = " & SQL.AddParameter("PromoCode", SqlDbType.NVarChar, PromoCode) & ") THEN 1  ELSE 0 END as UsedPromoCode"
                Return SQL.ScalarInt32() = 1
            End Using

        End Function

        ''' <summary>
        ''' Nacitame moziosti ohranicenia tejto porodky ..
        ''' </summary>
        ''' <param name="PromoCode"></param>
        Private Shared Sub LoadLimitations(ByRef PromoCode As PromotionCodeInfo)

            ' A failure here is logged and the lists may stay partly filled. The caller still goes
            ' on to compute the discount from them.
            Try

                Using SQL As New SQLCommand
                    Dim READER As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Dim CMD = ""

                    'Brands limitations ..
                    With PromoCode
                        ' Limitation rows are tied to the code through IDPromo, the ID loaded by
                        ' EvaluatePromoCode.
                        CMD = "SELECT * FROM MARKETING_PromotionCodes_Brands with (nolock) WHERE IDPromo=" & PromoCode.ID
                        SQL.CommandText = CMD
                        READER = SQL.ExecuteReader
                        Do While READER.Read
                            .Brands.Add(READER("BrandName"))
                        Loop
                        ' The reader is closed before the same command object is reused for the
                        ' catalog item query.
                        READER.Close()

                        'Catalog Items limitations ..
                        CMD = "SELECT * FROM MARKETING_PromotionCodes_Items with (nolock) WHERE IDPromo=" & PromoCode.ID
                        SQL.CommandText = CMD
                        READER = SQL.ExecuteReader
                        Do While READER.Read
                            .CatalogItems.Add(READER("IDCatalogItem"))
                        Loop
                        READER.Close()
                    End With


                End Using

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Sub


        ''' <summary>
        ''' Runs three DELETE statements as one batch: the code row, then its brand and item
        ''' limitations by IDPromo. It returns True whenever the batch does not throw, even if no
        ''' rows matched.
        ''' </summary>
        Public Shared Function Delete(ID As Integer) As Boolean
            Try
                Using SQL As New SQLCommand
                    Dim CMD As String = ""
                    CMD &= "DELETE     MARKETING_PromotionCodes WHERE ID=" & ID & " "
                    CMD &= "DELETE     MARKETING_PromotionCodes_Brands WHERE IDPromo=" & ID & " "
                    CMD &= "DELETE     MARKETING_PromotionCodes_Items WHERE IDPromo=" & ID & " "
                    SQL.CommandText = CMD
                    SQL.ExecuteNonQuery(CommandType.Text)
                    Return True
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' ID is the limitation row's own ID, not the promotion's, so this removes one catalog item
        ''' restriction.
        ''' </summary>
        Public Shared Function DeleteLimitationCatalogItem(ID As Integer) As Boolean
            Try
                Using SQL As New SQLCommand
                    Dim CMD As String = ""
                    CMD &= "DELETE     MARKETING_PromotionCodes_Items WHERE ID=" & ID & " "
                    SQL.CommandText = CMD
                    SQL.ExecuteNonQuery(CommandType.Text)
                    Return True
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' As above, ID identifies a single brand limitation row rather than the promotion.
        ''' </summary>
        Public Shared Function DeleteLimitationBrand(ID As Integer) As Boolean
            Try
                Using SQL As New SQLCommand
                    Dim CMD As String = ""
                    CMD &= "DELETE     MARKETING_PromotionCodes_Brands WHERE ID=" & ID & " "
                    SQL.CommandText = CMD
                    SQL.ExecuteNonQuery(CommandType.Text)
                    Return True
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function


#End Region


    End Class
End Namespace
