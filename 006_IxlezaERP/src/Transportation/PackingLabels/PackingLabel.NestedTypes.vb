' Nested helper types of PackingLabel: recipient and transport holders, print options, a
' parent-and-child boolean tree, and a nested grouping of packing items. PrintOptions loads
' per-service flags into a BooleanTree rooted at PackingLabel_Create, together with whether the
' label printer and BaseLinker have a configured URL. In that tree a child is enabled only while
' its parent is checked. The grouping types nest warehouse, transport service, recipient key and
' separated order, each keyed by a PackingLabelComparedSettings field. AddItem creates missing
' levels on the way down, and ExistsAny follows the same path, returning False at the first
' missing level.
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia

Namespace Transportation.PackingLabels
Partial Public Class PackingLabel
    Inherits UIBase(Of IPackingLabel)


    Partial Public Class DopravaInfo
        Public Property PickupPlaceName As String

    End Class


    ''' <summary>
    ''' Every text field starts as "" and StatID as -1, so a new instance holds no Nothing strings.
    ''' </summary>
    Public Class PrijemceInfo

        ''' <summary>
        ''' Příznak toho, zda příjemce je provozovna (pobočka)
        ''' </summary>
        Public JeProvozovna As Boolean = False

        ''' <summary>
        ''' Název příjemce
        ''' </summary>
        Public Nazev As String = ""

        Public Ulice As String = ""
        Public Mesto As String = ""
        Public PSC As String = ""
        Public Okres As String = ""
        Public Kraj As String = ""
        ''' <summary>
        ''' ID státu - odkaz na číselník zemí (v ramci nastaveni systemu)
        ''' </summary>
        Public StatID As Integer = -1
        ''' <summary>
        ''' Zkratka státu (CZ, SK, DE, ...nebo 200, 300, 330..28).
        ''' </summary>
        Public StatZkratka As String = ""
        ''' <summary>
        ''' Identifikační číslo osoby
        ''' </summary>
        Public ICO As String = ""
        ''' <summary>
        ''' Daňové identifikační číslo osoby
        ''' </summary>
        Public DIC As String = ""

        Public StaniceUrceni As String = ""

        Public RecipientTransportNote1 As String = ""
        Public RecipientTransportNote2 As String = ""
        Public RecipientTransportNote3 As String = ""
        Public RecipientTransportNote4 As String = ""
        Public RecipientTransportNote5 As String = ""
        Public RecipientTransportNote6 As String = ""

        Public Telefon As String = ""
        Public Fax As String = ""
        Public Mobil As String = ""
        Public Email As String = ""

    End Class

    ''' <summary>
    ''' Decides which packing-label print steps apply to one transport service and which of them
    ''' start switched on.
    ''' </summary>
    Public Class PrintOptions
        Public Enum PrintSettings
            PackingLabel_Create
            PackingLabel_Print
            PackageType_Required
            PostalOrder_Print
            InvoiceWithPostalOrder_Print
            LabelPrinter_Send
            BaseLinker_Send
            BaseLinker_Print
        End Enum

        Public Property Settings As New BooleanTree(Of PrintSettings)


        ''' <summary>
        ''' A positive TransportServiceID is used as given; otherwise the service is derived from
        ''' TransportID.
        ''' </summary>
        Public Sub New(TransportID As Integer, TransportServiceID As Integer)


            If TransportServiceID <= 0 Then
                If TransportID > 0 Then
                    ' TransportID itself is still passed to Transport.PrintPostalOrder below.
                    TransportServiceID = TransportService.TransportServiceBySubtransport(TransportID)
                Else
                    ' When both IDs are zero or negative, Settings stays empty and every lookup in
                    ' it returns False.
                    Exit Sub
                End If
            End If


            ' A service counts as active when its configured ServiceURL is non-empty. An inactive
            ' one adds its item disabled, so that item reads unchecked whatever the service flag
            ' says.
            Dim LabelPrinterIsActive As Boolean = Configuration(Of [Global].LabelPrinter.LabelPrinter).O.ServiceURL.Length > 0
            Dim BaseLinkerIsActive As Boolean = Configuration(Of [Global].BaseLinker).O.ServiceURL.Length > 0


            ' This is the always-enabled root, and its checked state, the PackingListGenerate
            ' flag, gates everything else. If it is False, PackingLabel_Print reads Enabled =
            ' False and Checked = False even when PackingListPrint is True.
            Settings.AddItem(PrintSettings.PackingLabel_Create, True, TransportService.PackingListGenerate(TransportServiceID))
            ' Parents must be added first, since AddSubItem silently skips an item whose parent is
            ' not yet in the tree.
            Settings.AddSubItem(PrintSettings.PackingLabel_Print, PrintSettings.PackingLabel_Create, True, TransportService.PackingListPrint(TransportServiceID))
            Settings.AddSubItem(PrintSettings.PackageType_Required, PrintSettings.PackingLabel_Create, True, TransportService.PackageTypeRequired(TransportServiceID))
            Settings.AddSubItem(PrintSettings.PostalOrder_Print, PrintSettings.PackingLabel_Create, True, Transport.PrintPostalOrder(TransportID))
            Settings.AddSubItem(PrintSettings.InvoiceWithPostalOrder_Print, PrintSettings.PackingLabel_Create, True, False)
            Settings.AddSubItem(PrintSettings.LabelPrinter_Send, PrintSettings.PackingLabel_Create, LabelPrinterIsActive, TransportService.LabelPrinterSend(TransportServiceID))
            Settings.AddSubItem(PrintSettings.BaseLinker_Send, PrintSettings.PackingLabel_Create, BaseLinkerIsActive, TransportService.BaseLinkerSend(TransportServiceID))
            ' This item hangs under BaseLinker_Send, so it needs both PackingLabel_Create and
            ' BaseLinker_Send checked.
            Settings.AddSubItem(PrintSettings.BaseLinker_Print, PrintSettings.BaseLinker_Send, BaseLinkerIsActive, TransportService.BaseLinkerPrintLabel(TransportServiceID))
        End Sub

    End Class

    ''' <summary>
    ''' Tree node that stores raw Enabled and Checked values and derives the effective ones from its
    ''' parent on every read.
    ''' </summary>
    Public Class BooleanTreeItem(Of T)
        Public Property ID As T
        Public Property Parent As BooleanTreeItem(Of T)

        Private iEnabled As Boolean = False
        Public Property Enabled As Boolean
            Get
                ' The parent's Checked depends in turn on its own parent, so each read walks up to
                ' the root.
                Return iEnabled And (Parent Is Nothing OrElse Parent.Checked)
            End Get
            Set(value As Boolean)
                ' Stores the raw value, which takes effect again once the parent is checked.
                iEnabled = value
            End Set
        End Property

        Private iChecked As Boolean = False
        Public Property Checked As Boolean
            Get
                ' An item that is not effectively enabled always reads as unchecked.
                Return Enabled And iChecked
            End Get
            Set(value As Boolean)
                iChecked = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return ID.ToString & ": Enabled = " & Enabled.ToString & ", Checked = " & Checked.ToString
        End Function

    End Class


    ''' <summary>
    ''' Flat store of nodes keyed by ID; the tree is formed by each item's Parent link. The
    ''' SortedList needs T to be comparable by the default comparer, as an enum is.
    ''' </summary>
    Public Class BooleanTree(Of T)
        Public Sub New()
            Items = New SortedList(Of T, BooleanTreeItem(Of T))
        End Sub


        Private Property Items As SortedList(Of T, BooleanTreeItem(Of T))


        Public Sub AddItem(ID As T, Enabled As Boolean, Checked As Boolean)
            ' A duplicate ID is ignored, so the first values given for an ID are kept.
            If Items.ContainsKey(ID) Then Exit Sub
            Dim Item As New PackingLabel.BooleanTreeItem(Of T)
            Item.ID = ID
            Item.Parent = Nothing
            Item.Enabled = Enabled
            Item.Checked = Checked
            Items.Add(Item.ID, Item)
        End Sub

        Public Sub AddSubItem(ID As T, ParentID As T, Enabled As Boolean, Checked As Boolean)
            If Items.ContainsKey(ID) Then Exit Sub
            ' With an unknown parent the item is not added, and later lookups of it return False.
            If Not Items.ContainsKey(ParentID) Then Exit Sub
            Dim Item As New PackingLabel.BooleanTreeItem(Of T)
            Item.ID = ID
            Item.Parent = Items(ParentID)
            Item.Enabled = Enabled
            Item.Checked = Checked
            Items.Add(Item.ID, Item)
        End Sub

        ''' <summary>
        ''' Default property, so Settings(PrintSettings.X) reads the effective Enabled state.
        ''' Unknown IDs read False and writes to them are ignored, as with Checked below.
        ''' </summary>
        Default Public Property Enabled(ItemID As T) As Boolean
            Set(value As Boolean)
                If Items.ContainsKey(ItemID) Then Items(ItemID).Enabled = value
            End Set
            Get
                Return If(Items.ContainsKey(ItemID), Items(ItemID).Enabled, False)
            End Get
        End Property

        Public Property Checked(ItemID As T) As Boolean
            Set(value As Boolean)
                If Items.ContainsKey(ItemID) Then Items(ItemID).Checked = value
            End Set
            Get
                Return If(Items.ContainsKey(ItemID), Items(ItemID).Checked, False)
            End Get
        End Property
    End Class

    Public Class BaseLinkerSendResponse
        Public Property IsOK As Boolean = False
        Public Property Text As String = ""

        Public Sub New(IsOK As Boolean, Text As String)
            Me.IsOK = IsOK
            Me.Text = Text
        End Sub

    End Class


    Public Class OrderWithPackingItems(Of T)
        Public Property SeparatedOrderID As Integer = -1
        Public Items As New List(Of T)

        Public Sub New(SeparatedOrderID As Integer)
            Me.SeparatedOrderID = SeparatedOrderID
        End Sub

        Public Sub AddItem(Item As T)
            ' List.Contains uses Equals, which for a reference type T without an override compares
            ' object identity.
            If Items.Contains(Item) Then Exit Sub
            Items.Add(Item)
        End Sub

        Public Function ExistsAny() As Boolean
            Return True
        End Function

    End Class

    Public Class RecipientWithPackingItems(Of T)
        Public Property IsInterBranch As Boolean = False
        Public Property PartnerID As Integer = -1
        Public Property RecipientID As Integer = -1
        Public ReadOnly Property Key As String
            Get
                Return MakeKey(IsInterBranch, PartnerID, RecipientID)
            End Get
        End Property


        ''' <summary>
        ''' The key is the Boolean as text, an underscore, then RecipientID when positive, else
        ''' PartnerID: (False, 12, -1) gives "False_12" and (True, 12, 7) gives "True_7". The key
        ''' does not record which of the two IDs it holds.
        ''' </summary>
        Public Shared Function MakeKey(IsInterBranch As Boolean, PartnerID As Integer, RecipientID As Integer) As String
            Return IsInterBranch & "_" & If(RecipientID > 0, RecipientID, PartnerID)
        End Function


        ''' <summary>
        ''' Keyed by SeparatedOrderID, so orders iterate in ascending ID order.
        ''' </summary>
        Public Orders As New SortedList(Of Integer, OrderWithPackingItems(Of T))

        Public Sub New(IsInterBranch As Boolean, PartnerID As Integer, RecipientID As Integer)
            Me.IsInterBranch = IsInterBranch
            Me.PartnerID = PartnerID
            Me.RecipientID = RecipientID
        End Sub

        ''' <summary>
        ''' A bucket created here receives the item right away, so a bucket made by AddItem never
        ''' stays empty.
        ''' </summary>
        Public Sub AddItem(Settings As PackingLabelComparedSettings, Item As T)
            If Not Orders.ContainsKey(Settings.SeparatedOrderID) Then Orders.Add(Settings.SeparatedOrderID, New OrderWithPackingItems(Of T)(Settings.SeparatedOrderID))
            Orders(Settings.SeparatedOrderID).AddItem(Item)
        End Sub

        ''' <summary>
        ''' So after AddItem this returns True for that separated order, and an order never added
        ''' gives False.
        ''' </summary>
        Public Function ExistsAny(Settings As PackingLabelComparedSettings) As Boolean
            If Orders.ContainsKey(Settings.SeparatedOrderID) Then Return Orders(Settings.SeparatedOrderID).ExistsAny Else Return False
        End Function

    End Class

    Public Class TransportWithPackingItems(Of T)
        Public TransportServiceID As Integer = -1
        ''' <summary>
        ''' String keys sort as text, e.g. "False_12" before "False_7". Each recipient keeps the IDs
        ''' of the first item added under its key.
        ''' </summary>
        Public Recipients As New SortedList(Of String, RecipientWithPackingItems(Of T))

        Public Sub New(TransportServiceID As Integer)
            Me.TransportServiceID = TransportServiceID
        End Sub

        Public Sub AddItem(Settings As PackingLabelComparedSettings, Item As T)
            Dim RecipientKey As String = RecipientWithPackingItems(Of T).MakeKey(Settings.IsInterBranch, Settings.PartnerID, Settings.RecipientID)
            If Not Recipients.ContainsKey(RecipientKey) Then Recipients.Add(RecipientKey, New RecipientWithPackingItems(Of T)(Settings.IsInterBranch, Settings.PartnerID, Settings.RecipientID))
            Recipients(RecipientKey).AddItem(Settings, Item)
        End Sub

        Public Function ExistsAny(Settings As PackingLabelComparedSettings) As Boolean
            Dim RecipientKey As String = RecipientWithPackingItems(Of T).MakeKey(Settings.IsInterBranch, Settings.PartnerID, Settings.RecipientID)
            If Recipients.ContainsKey(RecipientKey) Then Return Recipients(RecipientKey).ExistsAny(Settings) Else Return False
        End Function

    End Class

    Public Class WarehouseWithPackingItems(Of T)
        Public WarehouseID As Integer = -1
        Public TransportServices As New SortedList(Of Integer, TransportWithPackingItems(Of T))

        Public Sub New(WarehouseID As Integer)
            Me.WarehouseID = WarehouseID
        End Sub

        Public Sub AddItem(Settings As PackingLabelComparedSettings, Item As T)
            If Not TransportServices.ContainsKey(Settings.TransportServiceID) Then TransportServices.Add(Settings.TransportServiceID, New TransportWithPackingItems(Of T)(Settings.TransportServiceID))
            TransportServices(Settings.TransportServiceID).AddItem(Settings, Item)
        End Sub

        Public Function ExistsAny(Settings As PackingLabelComparedSettings) As Boolean
            If TransportServices.ContainsKey(Settings.TransportServiceID) Then Return TransportServices(Settings.TransportServiceID).ExistsAny(Settings) Else Return False
        End Function

    End Class

    ''' <summary>
    ''' Top level: AddItem files an item under its full settings, and ExistsAny with the same
    ''' settings asks whether that exact combination already has items.
    ''' </summary>
    Public Class PackingItemsGroupedBySettings(Of T)
        Public Warehouses As New SortedList(Of Integer, WarehouseWithPackingItems(Of T))

        Public Sub AddItem(Settings As PackingLabelComparedSettings, Item As T)
            If Not Warehouses.ContainsKey(Settings.WarehouseID) Then Warehouses.Add(Settings.WarehouseID, New WarehouseWithPackingItems(Of T)(Settings.WarehouseID))
            Warehouses(Settings.WarehouseID).AddItem(Settings, Item)
        End Sub

        Public Function ExistsAny(Settings As PackingLabelComparedSettings) As Boolean
            If Warehouses.ContainsKey(Settings.WarehouseID) Then Return Warehouses(Settings.WarehouseID).ExistsAny(Settings) Else Return False
        End Function

    End Class

    ''' <summary>
    ''' Grouping key of an item. Fields left at -1 or False still form a valid key, so unset items
    ''' are grouped together.
    ''' </summary>
    Public Class PackingLabelComparedSettings
        Public Property WarehouseID As Integer = -1
        Public Property TransportServiceID As Integer = -1
        Public Property IsInterBranch As Boolean = False
        Public Property PartnerID As Integer = -1
        Public Property RecipientID As Integer = -1
        Public Property SeparatedOrderID As Integer = -1
    End Class

    Public Class PackingLabelItem
        Public Property ItemID As Integer = -1
        Public Property CatalogItemID As Integer = -1
        Public Property Quantity As Integer = 0
    End Class

    ''' <summary>
    ''' A catalog item with a quantity, starting at 0, and the IDs of the packing label items
    ''' gathered under it.
    ''' </summary>
    Public Class PackingLabelGroupedItem
        Public Property CatalogItemID As Integer = -1
        Public Property Quantity As Integer = 0
        Public Property PackingLabelItemIDs As New List(Of Integer)

        Public Sub New(CatalogItemID As Integer)
            Me.CatalogItemID = CatalogItemID
        End Sub

    End Class

End Class
End Namespace
