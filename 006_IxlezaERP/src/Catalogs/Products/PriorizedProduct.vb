' Finds, for each requested product group, the product that a database function picks as
' prioritized for a given warehouse, together with its stock. GetPriorizedProducts builds one SQL
' batch from the group IDs and the warehouse, runs it, and turns each returned row into a
' PriorizedProduct keyed by its parent group in a PriorizedProductList. GetPriorizedProduct wraps
' that call for a single group and falls back to an empty product carrying only the group ID.
' Failures are logged and yield whatever list had been built so far.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products
    Public Class PriorizedProduct
        Private iIDSkupina As Integer
        Public IDProdukt As Integer
        Public IDDodavatel As Integer
        Public Property QTYTotal As Double
        Public Property QTYAvailable As Double
        Public KodSkupiny As String
        Public Vyrobce As String
        Public ReadOnly Property IDSkupina() As Integer
            Get
                Return iIDSkupina
            End Get
        End Property

        Public Sub New(ByVal IDSkupina As Integer)
            iIDSkupina = -1
            IDProdukt = -1
            IDDodavatel = -1
            QTYTotal = 0
            QTYAvailable = 0
            KodSkupiny = ""
            Vyrobce = ""
            Me.iIDSkupina = IDSkupina
        End Sub

        ''' <summary>
        ''' Wraps the list query for one group, so a caller always gets an object back rather than
        ''' Nothing.
        ''' </summary>
        Public Shared Function GetPriorizedProduct(ByVal IDSkupina As Integer, IDSklad As Integer) As PriorizedProduct
            Dim ListIDSkupiny As New List(Of Integer)
            ListIDSkupiny.Add(IDSkupina)
            Dim Row As PriorizedProductList = GetPriorizedProducts(ListIDSkupiny, IDSklad)
            If (Row.List.Count > 0) Then
                ' The SortedList orders entries by group ID, so index 0 is the entry with the
                ' lowest key; with one requested group that is normally its only entry.
                Return Row.List.Values(0)
            Else
                ' No row came back, or the query failed, so the result keeps IDProdukt and
                ' IDDodavatel at -1 and zero quantities; callers can test IDProdukt for -1.
                Dim Skupina As New PriorizedProduct(IDSkupina)
                Skupina.IDProdukt = -1
                Skupina.IDDodavatel = -1
                Return Skupina
            End If
        End Function

        ''' <summary>
        ''' Returns a list keyed by group ID; an empty, all-non-positive or failing input gives an
        ''' empty or partly filled list, never Nothing.
        ''' </summary>
        Public Shared Function GetPriorizedProducts(ByVal GroupIDs As List(Of Integer), IDSklad As Integer) As PriorizedProductList
            Dim Result As New PriorizedProductList
            Try
                If (GroupIDs.Count = 0) Then Return Result
                Dim Query As String = ""
                'Group IDs Join
                Dim IDs As String = ""
                For Each ID As Integer In GroupIDs
                    ' Only positive IDs are joined into a comma list, e.g. {5, 0, 12} becomes
                    ' "5,12"; zero and negative IDs are dropped silently.
                    If (ID > 0) Then
                        If (IDs.Length = 0) Then
                            IDs &= ID
                        Else
                            IDs &= "," & ID
                        End If
                    End If
                Next
                ' Every ID was non-positive, so there is nothing to query.
                If (IDs.Length = 0) Then Return Result
                Using Command As New SQLCommand
                    Dim Reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Query &= vbCrLf & "DECLARE @IDs dbo.IDsList "
                    Query &= vbCrLf & "DECLARE @IDWarehouse int = " & IDSklad & " "
                    ' The comma list is split by fn_RowValuesToTable into the @IDs table variable,
                    ' which fn_PriorizedProducts reads together with @IDWarehouse.
                    Query &= vbCrLf & "INSERT INTO @IDs (id) SELECT ID FROM dbo.fn_RowValuesToTable ('" & IDs & "')"
                    Query &= vbCrLf
                    Query &= "SELECT	ID, " & vbCrLf
                    Query &= "		ID_Dodavatel, " & vbCrLf
                    Query &= "		ID_Skupina, " & vbCrLf
                    Query &= "		Kod_Produktu, " & vbCrLf
                    Query &= "		NC, " & vbCrLf
                    Query &= "		Priorita , " & vbCrLf
                    Query &= "		MJ_FIFO_Hlavni, " & vbCrLf
                    Query &= "		MJ_FIFO_Ostatni, " & vbCrLf
                    Query &= "		NazevSkladu_Hlavni," & vbCrLf
                    Query &= "		MJ_Skladem_Dodavatel, " & vbCrLf
                    Query &= "		SkrytPokudNeniSkladem , " & vbCrLf
                    Query &= "		ZkratkaDodavatele " & vbCrLf
                    Query &= "FROM   (" & vbCrLf
                    Query &= "SELECT	Produkty.ID, " & vbCrLf
                    Query &= "		Produkty.ID_Dodavatel, " & vbCrLf
                    Query &= "		Produkty.ID_Parent as ID_Skupina, " & vbCrLf
                    Query &= "		isnull(Produkty.Kod_Zbozi,'') as Kod_Produktu, " & vbCrLf
                    Query &= "		isnull(Produkty.Cena_Nakupni,0.00) as NC, " & vbCrLf
                    ' Priority comes from the product itself only when its parent group has
                    ' Priorita_Indiv = 1; otherwise the supplier's priority is used, and a missing
                    ' value becomes 0.
                    Query &= "		isnull(CASE WHEN isnull(Skupiny.Priorita_Indiv,0) = 1 THEN Produkty.Priorita ELSE SYSTEM_Kontakty.JeDodavatel_Priorita END, 0) as Priorita , " & vbCrLf
                    Query &= "		isnull(karty.MJ_FIFO,0.0) as MJ_FIFO_Hlavni, " & vbCrLf
                    Query &= "		isnull(kartyOstatni.MJ_FIFO,0.0) as MJ_FIFO_Ostatni, " & vbCrLf
                    Query &= "		isnull((SELECT NameEshop FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID=" & IDSklad & "),'') as NazevSkladu_Hlavni," & vbCrLf
                    Query &= "		isnull(SkladDodavatele.MJ_Skladem,0.0) as MJ_Skladem_Dodavatel, " & vbCrLf
                    Query &= "		SYSTEM_Kontakty.JeDodavatel_SkrytKdyzNeni_Eshop as SkrytPokudNeniSkladem , " & vbCrLf
                    ' The supplier abbreviation is the product's own text when Eshop_IndivDod is
                    ' non-zero, else the supplier contact's abbreviation.
                    Query &= "		CASE WHEN isnull(Produkty.Eshop_IndivDod,0)= 0 THEN SYSTEM_Kontakty.JeDodavatel_ZkratkaEshop ELSE Produkty.Eshop_IndivDodText END as ZkratkaDodavatele " & vbCrLf
                    Query &= "FROM    dbo.fn_PriorizedProducts(@IDs, @IDWarehouse) PriorizedProducts " & vbCrLf
                    Query &= "        LEFT JOIN " & vbCrLf
                    ' Only non-archived level-2 products join here; a function row with no such
                    ' product gets NULL columns and is skipped by the ID_Skupina test below.
                    Query &= "        (SELECT ID, ID_Parent, ID_Dodavatel,Priorita_Indiv,Priorita,Eshop_IndivDod,Eshop_IndivDodText, Kod_Zbozi, Cena_Nakupni  FROM SKLAD_Produkty with (nolock) WHERE ID_Level=2 And Archivace =0) Produkty ON Produkty.ID=PriorizedProducts.ID " & vbCrLf
                    Query &= "		Left Join " & vbCrLf
                    ' Main-warehouse stock is FIFO quantity minus reservations, in the warehouse
                    ' passed as IDSklad only.
                    Query &= "		(SELECT  ID_Produkt, isnull(MJ_FIFO,0.0) - isnull(MJ_Rezervace,0.0) as MJ_FIFO FROM SKLAD_Karty with (nolock) WHERE ID_Sklad = " & IDSklad & ") Karty ON Karty.ID_Produkt=Produkty.ID " & vbCrLf
                    Query &= "		Left Join " & vbCrLf
                    ' The same free quantity summed over every other warehouse, one row per
                    ' product.
                    Query &= "		(SELECT  ID_Produkt, sum(isnull(MJ_FIFO,0.0) - isnull(MJ_Rezervace,0.0)) as MJ_FIFO FROM SKLAD_Karty with (nolock) WHERE ID_Sklad != " & IDSklad & " GROUP BY ID_Produkt) KartyOstatni ON KartyOstatni.ID_Produkt=Produkty.ID " & vbCrLf
                    Query &= "		Left Join " & vbCrLf
                    Query &= "		(SELECT SUM(MJ_Skladem) as MJ_Skladem ,ID_Produkt FROM SYSTEM_Kontakty_Dodavatele_StavSkladu with (nolock) GROUP BY ID_Produkt) SkladDodavatele ON SkladDodavatele.ID_Produkt=Produkty.ID " & vbCrLf
                    Query &= "		Left Join " & vbCrLf
                    Query &= "		SYSTEM_Kontakty with (nolock) ON SYSTEM_Kontakty.ID=Produkty.ID_Dodavatel" & vbCrLf
                    Query &= "		Left Join " & vbCrLf
                    Query &= "		SKLAD_Produkty Skupiny with (nolock)  ON Skupiny.ID=Produkty.ID_Parent AND Skupiny.ID_Level=1 " & vbCrLf
                    Query &= ") DTBL		" & vbCrLf
                    Command.CommandText = Query
                    Reader = Command.ExecuteReader
                    While Reader.Read
                        ' The group key is the product's ID_Parent; rows without one are skipped.
                        If (Reader("ID_Skupina") Is DBNull.Value) Then Continue While
                        ' The product ID stays -1 when the product ID is NULL, so the group still
                        ' gets an entry with zero quantities.
                        Dim PriorizedProduct As PriorizedProduct = New PriorizedProduct(CInt(Reader("ID_Skupina")))
                        If (Reader("ID") IsNot DBNull.Value) Then
                            With PriorizedProduct
                                .IDProdukt = CInt(Reader("ID"))
                                ' The supplier ID is read through its text form instead of a
                                ' direct cast.
                                .IDDodavatel = Reader("ID_Dodavatel").ToString.Trim.ToInt32
                                .QTYTotal = CDbl(Reader("MJ_FIFO_Hlavni"))
                                .QTYAvailable = CDbl(Reader("MJ_FIFO_Hlavni"))
                            End With
                        End If
                        ' SortedList.Add throws on a repeated group ID, which ends reading through
                        ' the Catch; one row per group is assumed.
                        Result.List.Add(PriorizedProduct.IDSkupina, PriorizedProduct)
                    End While
                    Reader.Close()
                End Using
                Return Result
            Catch ex As Exception
                ' The partly filled list is returned, so callers cannot tell a failure from
                ' missing groups.
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return Result
            End Try
        End Function

        ''' <summary>
        ''' Result container keyed by group ID, in ascending key order.
        ''' </summary>
        Public Class PriorizedProductList
            Public ReadOnly Property List As New SortedList(Of Integer, PriorizedProduct)
            Public ReadOnly Property CatalogItemIDs As List(Of Integer)
                Get
                    ' A fresh copy of the keys, so changing the returned list does not touch the
                    ' sorted list.
                    Return New List(Of Integer)(Me.List.Keys)
                End Get
            End Property
            Public ReadOnly Property ProductItemIDs As List(Of Integer)
                Get
                    ' Distinct product IDs in group-key order; a group with no product contributes
                    ' -1 once.
                    Dim Result As New List(Of Integer)
                    For Each Item As PriorizedProduct In List.Values
                        If (Not Result.Contains(Item.IDProdukt)) Then
                            Result.Add(Item.IDProdukt)
                        End If
                    Next
                    Return Result
                End Get
            End Property
        End Class
    End Class
End Namespace
