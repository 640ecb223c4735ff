' Matches a batch of product code and brand pairs against the catalog in one database round trip
' and holds the results as a list. The constructor loads the input pairs into a bulk table keyed
' by external ID, then joins that table to SKLAD_Produkty under the chosen search scope. It turns
' each result row into a fresh SearchPairItem carrying the matched catalog ID, or -1 when nothing
' matched. The input items are never changed; callers read matches from this list or from IDs.
Imports Ixleza.ElvaLia

Namespace Catalogs.Products

    Public Class SearchPair : Inherits List(Of SearchPairItem)

        ''' <summary>
        ''' Collects the distinct matched catalog IDs in first-seen order, so two input rows
        ''' matching catalog item 17 yield 17 once.
        ''' </summary>
        ReadOnly Property IDs As List(Of Integer)
            Get
                Dim myReturn As New List(Of Integer)
                For Each itm As SearchPairItem In Me
                    ' Unmatched rows carry -1 from the query, so this check drops them; 0 is
                    ' dropped too.
                    If itm.CatalogItemID > 0 Then
                        If Not myReturn.Contains(itm.CatalogItemID) Then
                            myReturn.Add(itm.CatalogItemID)
                        End If
                    End If
                Next
                Return myReturn
            End Get
        End Property
        ''' <summary>
        ''' The bulk table must be filled and committed before the SELECT is set and read, because
        ''' the SELECT reads from that table through its alias.
        ''' </summary>
        Public Sub New(List As List(Of SearchPairItem), p As SearchPairParams)
            MyBase.New()

            Using Query As New ElvaLia.SQLClient.SQLCommand
                Query.Bulk.Add("Data", "Code,Brand")
                With Query.Bulk("Data")
                    ' Holds one key per row already written, so repeated input pairs are loaded
                    ' only once.
                    Dim UnikPairs As New List(Of String)
                    .Columns.Add("Code", GetType(String))
                    .Columns.Add("CodeOriginal", GetType(String))
                    .Columns.Add("Brand", GetType(String))
                    .Columns.Add("ID", GetType(Integer))
                    For Each itm As SearchPairItem In List
                        ' The normalized CodePair is the value the catalog search columns are
                        ' compared with, while the raw Code travels alongside as CodeOriginal so
                        ' results can be rebuilt with what the caller passed.
                        Dim ItemCode As String = itm.CodePair
                        Dim ItemBrand As String = itm.Brand
                        ' The key joins external ID, normalized code and brand, for example
                        ' "5_ABC123_BOSCH". Two items that differ only in raw spelling but
                        ' normalize alike collapse into one row.
                        If Not UnikPairs.Contains(CStr(itm.ExternalID) & "_" & ItemCode & "_" & ItemBrand) Then
                            UnikPairs.Add(CStr(itm.ExternalID) & "_" & ItemCode & "_" & ItemBrand)
                            Dim drRow As DataRow = .Rows.Add()
                            drRow("ID") = itm.ExternalID
                            drRow("Brand") = ItemBrand
                            drRow("Code") = ItemCode
                            drRow("CodeOriginal") = itm.Code
                        End If
                    Next
                    UnikPairs.Clear()
                End With
                Query.Bulk("Data").Commit()

                Dim CMD As String = ""
                Select Case p.Scope
                    Case CatalogItemSearchScopes.CodeMain
                        CMD &= vbCrLf & "SELECT  Input.ID,"
                        CMD &= vbCrLf & "        Input.Code,"
                        CMD &= vbCrLf & "        Input.CodeOriginal,"
                        CMD &= vbCrLf & "        Input.Brand, "
                        ' The LEFT JOIN keeps unmatched inputs, and isnull turns their missing ID
                        ' into -1. When several catalog items match, Min picks the lowest ID, so
                        ' matches 42 and 17 give 17.
                        CMD &= vbCrLf & "        Min(isnull(CatalogItems.ID,-1)) as CatalogItemID "
                        CMD &= vbCrLf & "FROM    " & Query.Bulk("Data").TableAlias & " Input "
                        CMD &= vbCrLf & "        LEFT JOIN "
                        CMD &= vbCrLf & "        SKLAD_Produkty CatalogItems with (nolock) "
                        ' Only level-1, non-archived catalog items whose brand name equals the
                        ' input brand exactly can match, in every scope.
                        CMD &= vbCrLf & "        ON  CatalogItems.ID_Level=1 And "
                        CMD &= vbCrLf & "            CatalogItems.Archivace = 0 And "
                        CMD &= vbCrLf & "            CatalogItems.SearchCode         =    Input.Code And "
                        CMD &= vbCrLf & "            CatalogItems.TecDOC_BrandName   =    Input.Brand "
                        CMD &= vbCrLf & "GROUP BY    Input.ID,"
                        CMD &= vbCrLf & "            Input.Code,"
                        CMD &= vbCrLf & "            Input.CodeOriginal,"
                        CMD &= vbCrLf & "            Input.Brand "
                    Case CatalogItemSearchScopes.CodeEAN
                        CMD &= vbCrLf & "SELECT  Input.ID,"
                        CMD &= vbCrLf & "        Input.Code,"
                        CMD &= vbCrLf & "        Input.CodeOriginal,"
                        CMD &= vbCrLf & "        Input.Brand, "
                        CMD &= vbCrLf & "        Min(isnull(CatalogItems.ID,-1)) as CatalogItemID "
                        CMD &= vbCrLf & "FROM    " & Query.Bulk("Data").TableAlias & " Input "
                        CMD &= vbCrLf & "        LEFT JOIN "
                        CMD &= vbCrLf & "        SKLAD_Produkty CatalogItems with (nolock) "
                        CMD &= vbCrLf & "        ON  CatalogItems.ID_Level=1 And "
                        CMD &= vbCrLf & "            CatalogItems.Archivace = 0 And "
                        ' A code matches either the item's own barcode column or any non-archived
                        ' barcode row linked to the item.
                        CMD &= vbCrLf & "            (CatalogItems.CarovyKod         =    Input.Code Or CatalogItems.ID In (Select ID_Skupina FROM SKLAD_Produkty_EAN with (nolock) WHERE BarCode = Input.Code And Archived = 0)) And "
                        CMD &= vbCrLf & "            CatalogItems.TecDOC_BrandName   =    Input.Brand "
                        CMD &= vbCrLf & "GROUP BY    Input.ID,"
                        CMD &= vbCrLf & "            Input.Code,"
                        CMD &= vbCrLf & "            Input.CodeOriginal,"
                        CMD &= vbCrLf & "            Input.Brand "
                    Case CatalogItemSearchScopes.CodeOE
                        CMD &= vbCrLf & "SELECT  Input.ID,"
                        CMD &= vbCrLf & "        Input.Code,"
                        CMD &= vbCrLf & "        Input.CodeOriginal,"
                        CMD &= vbCrLf & "        Input.Brand, "
                        CMD &= vbCrLf & "        Min(isnull(CatalogItems.ID,-1)) as CatalogItemID "
                        CMD &= vbCrLf & "FROM    " & Query.Bulk("Data").TableAlias & " Input "
                        CMD &= vbCrLf & "        LEFT JOIN "
                        CMD &= vbCrLf & "        SKLAD_Produkty CatalogItems with (nolock) "
                        CMD &= vbCrLf & "        ON  CatalogItems.ID_Level=1 And "
                        CMD &= vbCrLf & "            CatalogItems.Archivace = 0 And "
                        ' A global configuration flag picks which OE lookup tables are searched
                        ' alongside the item's own Kod_OE column. When set, they are the OE list
                        ' joined through its connection table; otherwise, the flat OE table.
                        CMD &= vbCrLf & "            (CatalogItems.Kod_OE            =    Input.Code Or CatalogItems.ID In (" & If(Config.Configuration(Of Config.Global.Development.BackwardCompatibility).O().EnableOEWithManufacturers, "SELECT con.ID_Skupina FROM SKLAD_Produkty_OE_List oe with (nolock) JOIN SKLAD_Produkty_OE_Connection con with (nolock) ON oe.ID=con.ID_OE WHERE oe.OE = Input.Code", "SELECT IDSkupina FROM SKLAD_Produkty_OE with (nolock) WHERE OE = Input.Code") & ")) And "
                        CMD &= vbCrLf & "            CatalogItems.TecDOC_BrandName   =    Input.Brand "
                        CMD &= vbCrLf & "GROUP BY    Input.ID,"
                        CMD &= vbCrLf & "            Input.Code,"
                        CMD &= vbCrLf & "            Input.CodeOriginal,"
                        CMD &= vbCrLf & "            Input.Brand "
                    Case CatalogItemSearchScopes.ProductCode
                End Select

                Query.CommandText = CMD
                Do While Query.Read
                    ' Building the result from CodeOriginal means its CodePair is normalized again
                    ' from the caller's raw code.
                    Dim tmpSearchPair As New SearchPairItem(Query.ReadString("CodeOriginal"), Query.ReadString("Brand"))
                    With tmpSearchPair
                        ' The ID column comes back as a string and is converted with CInt, which
                        ' throws if it holds a non-numeric value.
                        .ExternalID = CInt(Query.ReadString("ID"))
                        ' The -1 fallback matches the -1 the query itself uses for no match.
                        .CatalogItemID = Query.ReadInt32("CatalogItemID", -1)
                    End With
                    Me.Add(tmpSearchPair)
                Loop
            End Using
        End Sub

    End Class

    Public Class SearchPairItem
        ''' <summary>
        ''' Assigned once per construction as a new GUID without dashes, in upper case: 32 hex
        ''' characters, unique to each instance.
        ''' </summary>
        ReadOnly Property GUID As String
        ReadOnly Property Code As String = ""
        ReadOnly Property CodePair As String
            Get
                ' Computed on every read from Code, so it always follows the current raw code.
                Return NxNormalize(Code, False, 45)
            End Get
        End Property
        ReadOnly Property Brand As String = ""
        ''' <summary>
        ''' Stays -1 when the two-argument constructor is used.
        ''' </summary>
        Property ExternalID As Integer = -1
        Property CatalogItemID As Integer = -1
        Public Sub New(Code As String, Brand As String)
            Me.New(Code, Brand, -1)
        End Sub
        Public Sub New(Code As String, Brand As String, ExternalID As Integer)
            Me.Code = Code
            Me.Brand = Brand
            Me.ExternalID = ExternalID
            Me.GUID = System.Guid.NewGuid.ToString.Replace("-", "").Trim.ToUpper
        End Sub

    End Class


    Public Class SearchPairParams
        ''' <summary>
        ''' Selects which catalog column family the constructor's query compares codes against.
        ''' </summary>
        Property Scope As CatalogItemSearchScopes

        Public Sub New(Scope As CatalogItemSearchScopes)
            Me.Scope = Scope
        End Sub
    End Class

End Namespace
