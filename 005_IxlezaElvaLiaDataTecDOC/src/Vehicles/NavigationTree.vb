' Builds a navigation tree of assembly-group nodes, optionally tied to one engine, and offers root
' lookup and word search over it. NavigationTreeBase.ProcessInternal first loads nodes into a
' local SortedList, either from the SOAP service (which also fills Shortcuts) or from the offline
' SQL tables. It then calls the abstract ProcessTree so a subclass can hand back its own tree and
' shortcuts. A returned tree is merged by assembly ID; otherwise the loaded nodes are added as
' they are. NavigationTreeNode holds only IDs and a reference to its owning list, so its Parent
' and Nodes are looked up in that list on every access.
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.SQLClient
Namespace Vehicles

    ''' <summary>
    ''' Supplies no custom tree or shortcuts, so the loaded nodes become the items unchanged.
    ''' </summary>
    Public NotInheritable Class NavigationTree
        Inherits NavigationTreeBase

        Public Sub New(Options As NavigationTreeBase.Params)
            MyBase.New(Options)
        End Sub

        Protected Overrides Sub ProcessTree(ByRef CustomTree As SortedList(Of Integer, NavigationTreeNode), ByRef CustomShortcuts As SortedList(Of Integer, NavigationTreeShortcut))
            CustomTree = Nothing
            CustomShortcuts = Nothing
        End Sub

    End Class

    Public MustInherit Class NavigationTreeBase
        Inherits TecDOC.Common.TecDocItemsList(Of NavigationTreeNode, NavigationTreeBase.Params)

        ''' <summary>
        ''' Implementations leave CustomTree as Nothing to keep the loaded tree, or return a tree
        ''' keyed by node ID whose nodes list in AssemblyIDs the loaded node IDs they stand for;
        ''' returned shortcuts are added only where their ID is new.
        ''' </summary>
        Protected MustOverride Sub ProcessTree(ByRef CustomTree As SortedList(Of Integer, NavigationTreeNode), ByRef CustomShortcuts As SortedList(Of Integer, NavigationTreeShortcut))

        ''' <summary>
        ''' Filled by the SOAP load and by MergeShortcuts; the offline SQL path adds no shortcuts of
        ''' its own.
        ''' </summary>
        Public ReadOnly Property Shortcuts As SortedList(Of Integer, NavigationTreeShortcut) = New SortedList(Of Integer, NavigationTreeShortcut)

        ''' <summary>
        ''' Rebuilt on each call by scanning every item; both loaders map a missing or non-positive
        ''' parent to -1, which makes those nodes roots.
        ''' </summary>
        Public ReadOnly Property Root As List(Of NavigationTreeNode)
            Get
                Dim RootItems As New List(Of NavigationTreeNode)
                For Each Node In Values
                    If Node.IDParent = -1 Then RootItems.Add(Node)
                Next
                Return RootItems
            End Get
        End Property

        ''' <summary>
        ''' Returns only leaf nodes, those whose ID is no node's IDParent, where every
        ''' space-separated word of Phrase occurs in the name. Both sides are decomposed with FormD
        ''' and upper-cased, so the word e matches a name containing é. An empty Phrase or doubled
        ''' spaces yield empty words, which every name contains, so an empty Phrase returns all
        ''' leaves.
        ''' </summary>
        Public ReadOnly Property Search(Phrase As String) As List(Of NavigationTreeNode)
            Get
                ' Every parent ID is collected first so the second pass can skip inner nodes.
                Dim ParentIDs As New List(Of Integer)
                For Each Node In Values
                    If Not ParentIDs.Contains(Node.IDParent) Then ParentIDs.Add(Node.IDParent)
                Next
                Dim SearchItems As List(Of String) = Phrase.Split(" ").ToList
                Dim ResultItems As New List(Of NavigationTreeNode)

                For Each Node In Values
                    If Not ParentIDs.Contains(Node.ID) Then

                        Dim ComparingText As String = Node.Name.Normalize(System.Text.NormalizationForm.FormD).ToUpperInvariant()
                        Dim Match As Boolean = True
                        For Each SearchString In SearchItems

                            Dim SearchItemText As String = SearchString.Normalize(System.Text.NormalizationForm.FormD).ToUpperInvariant()
                            ' Any missing word clears Match; the remaining words are still
                            ' checked, but the node is then left out.
                            If ComparingText.Contains(SearchItemText) Then
                            Else
                                Match = False
                            End If
                        Next
                        If Match Then
                            ResultItems.Add(Node)
                        End If

                    End If

                Next

                Return ResultItems
            End Get
        End Property

        Sub New(ByVal Options As Params)
            MyBase.New(Options)
        End Sub

        Protected Overrides Sub ProcessInternal()
            Try
                ' Temporary holding area keyed by node ID; nodes reach the item list only at the
                ' end, either all of them or through MergeTree.
                Dim Tree As New SortedList(Of Integer, NavigationTreeNode)

                Select Case Client.Source

                    Case TecDocDataSource.OnLineCloud 'SOAP WebService
                        Dim ChildNodesRequest As Proxy.childNodesAllLinkingTarget2Request = New Proxy.childNodesAllLinkingTarget2Request() With {
                        .provider = Client.SOAPProvider,
                        .lang = Options.Language.ToString,
                        .articleCountry = Client.SOAPCountry.ToString,
                        .linkingTargetType = Options.Engine.Model.Manufacturer.TargetType.ToString
                    }
                        With ChildNodesRequest
                            ' With a positive engine ID the request carries that engine as linking
                            ' target and is marked linked; with 0 or less only the target type is
                            ' sent.
                            If Options.Engine.ID > 0 Then
                                .linkingTargetId = Options.Engine.ID
                                .linkingTargetIdSpecified = True
                                .linked = True
                            End If
                            ' A given shortcut adds its ID to the node request; the shortcut list
                            ' requested below does not use this option.
                            If Options.Shortcut IsNot Nothing Then
                                .shortCutId = Options.Shortcut.ID
                                .shortCutIdSpecified = True
                            End If
                        End With
                        ChildNodesRequest.childNodes = True
                        'Make request and process response
                        Dim ChildNodesResponse As Proxy.childNodesAllLinkingTarget2Response = Client.SOAP.getChildNodesAllLinkingTarget2(ChildNodesRequest)
                        If ChildNodesResponse.data IsNot Nothing Then
                            For Each item As Proxy.childNodesAllLinkingTarget2Record In ChildNodesResponse.data
                                ' Parent IDs below 1 become -1 so top-level groups appear in Root.
                                ' Tree.Add throws on a repeated node ID, whereas the offline path
                                ' skips repeats.
                                Dim TreeBranch As NavigationTreeNode = New NavigationTreeNode(Me, item.assemblyGroupNodeId, If(item.parentNodeId < 1, -1, item.parentNodeId), item.assemblyGroupName)
                                Tree.Add(TreeBranch.ID, TreeBranch)
                            Next
                        End If

                        'Shortcuts
                        Dim ShortcutsRequest As Proxy.shortCuts2Request = New Proxy.shortCuts2Request With {
                            .provider = Client.SOAPProvider,
                            .lang = Options.Language.ToString,
                            .articleCountry = Client.SOAPCountry.ToString,
                            .linkingTargetType = Options.Engine.Model.Manufacturer.TargetType.ToString
                        }
                        With ShortcutsRequest
                            If Options.Engine.ID > 0 Then
                                .linkingTargetId = Options.Engine.ID
                                .linkingTargetIdSpecified = True
                                .linked = True
                            End If
                        End With

                        Dim ShortcutsResponse As Proxy.shortCuts2Response = Client.SOAP.getShortCuts2(ShortcutsRequest)
                        If ShortcutsResponse.data IsNot Nothing Then
                            For Each Shortcut In ShortcutsResponse.data
                                Dim ShortcutTreeNode As New NavigationTreeShortcut(Me, Shortcut.shortCutId, Shortcut.shortCutName, "", Nothing)
                                ' SortedList.Add throws if a shortcut ID is already present.
                                Me.Shortcuts.Add(ShortcutTreeNode.ID, ShortcutTreeNode)
                            Next
                        End If

                    Case TecDocDataSource.OffLine


                        Using cmd As New SQLCommand(Client.SQLConnection)
                            'Цялото дърво
                            Dim CustomTreeStructure As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
                            With CustomTreeStructure
                                Dim NodeID, NodeParentID As Integer
                                .Clear()
                                cmd.CommandText = "SELECT     [NodeID], isnull([NodeParentID],0) As NodeParentID FROM       [301_TecdocSearchStructure] With (nolock)  "
                                Do While cmd.Read
                                    NodeID = cmd.ReadInt32("NodeID", -1)
                                    NodeParentID = cmd.ReadInt32("NodeParentID", -1)
                                    CustomTreeStructure.Add(NodeID, NodeParentID)
                                Loop
                            End With

                            ' Engine query: keeps only search-structure nodes that
                            ' 302_AllocationOfGenArtToSearchStructure allocates to a generic
                            ' article number linked to this engine in
                            ' 400_ArticleSearchTreeAllocation, and whose TreeTypNr equals the
                            ' target type's numeric enum value; null parents are read as 0.
                            If Options.Engine.ID > 0 Then

                                cmd.CommandText = "DECLARE    @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Options.Language.ToString & "'),-1) " &
                                                  $" SELECT     Structure.[NodeID], " &
                                                  $"            isnull(Structure.[NodeParentID],0) as NodeParentID, " &
                                                  $"            Texts.Bez as NodeName " &
                                                  $"            FROM       (" &
                                                  $"           SELECT ag.nodeid " &
                                                  $"           FROM [302_AllocationOfGenArtToSearchStructure] ag with (nolock) " &
                                                  $"            JOIN " &
                                                  $"                (" &
                                                  $"              SELECT genartnr " &
                                                  $"               FROM [400_ArticleSearchTreeAllocation] with (nolock) " &
                                                  $"               WHERE VknZielArt = 2 And VknZielNr = " & Options.Engine.ID &
                                                  $"              GROUP BY genartnr " &
                                                  $"               ) gen on ag.GenArtNr =gen.GenArtNr " &
                                                  $"                           WHERE      gen.GenArtNr Is Not null " &
                                                  $"            GROUP BY   ag.nodeid " &
                                                  $"            ) nodeids " &
                                                  $"                      " &
                                                  $"            JOIN " &
                                                  $"            [301_TecdocSearchStructure] Structure with (nolock) on nodeids.NodeID =Structure.NodeID " &
                                                  $"            JOIN " &
                                                  $"            [030_LanguageDescriptions] Texts with (nolock) on Texts.BezNr =Structure.BezNr " &
                                                  $"WHERE      Texts.SprachNr = @IDLanguage And " &
                                                  $"           Structure.TreeTypNr = " & CInt(Options.Engine.Model.Manufacturer.TargetType) & " "
                            Else
                                ' Without an engine, every node of that tree type that has a
                                ' description in the requested language is listed.
                                cmd.CommandText =
                                    "DECLARE    @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Options.Language.ToString & "'),-1) " &
                                    $"SELECT     Structure.[NodeID], " &
                                    $"           isnull(Structure.[NodeParentID],0) As nodeparentid, " &
                                    $"           Texts.Bez as NodeName" &
                                    $" FROM       [301_TecdocSearchStructure] Structure with (nolock) " &
                                    $"          JOIN " &
                                    $"           [030_LanguageDescriptions] Texts with (nolock) on Texts.BezNr =Structure.BezNr" &
                                    $" WHERE      Texts.SprachNr = @IDLanguage And " &
                                    $"          Structure.TreeTypNr = " & CInt(Options.Engine.Model.Manufacturer.TargetType) & " "

                            End If

                            Do While cmd.Read

                                Dim NodeID, NodeParentID As Integer
                                Dim NodeName As String
                                NodeID = cmd.ReadInt32("NodeID", -1)
                                NodeParentID = cmd.ReadInt32("NodeParentID", -1)
                                NodeName = cmd.ReadString("NodeName")

                                ' Repeated node IDs are skipped, so the first row read for an ID
                                ' decides its parent and name; parent IDs of 0 or less become -1.
                                If Not Tree.ContainsKey(NodeID) Then
                                    Tree.Add(NodeID, New NavigationTreeNode(Me, NodeID, If(NodeParentID > 0, NodeParentID, -1), NodeName))
                                End If

                            Loop


                        End Using

                End Select

                'Abstract method - ако е Return-нато дърво, това дърво е заредено от самата имплементация
                Dim CustomTree As SortedList(Of Integer, NavigationTreeNode) = Nothing
                Dim CustomShortcuts As SortedList(Of Integer, NavigationTreeShortcut) = Nothing
                ' ByRef lets the implementation replace both Nothing values.
                ProcessTree(CustomTree, CustomShortcuts)

                ' With a custom tree the loaded nodes are not added themselves; they only decide
                ' which custom nodes are kept. For example, loaded IDs {10, 11} and a custom node
                ' 500 with AssemblyIDs {11} and parent 400 add 500 and 400. A custom node listing
                ' only 99 is dropped unless it is an ancestor of a kept node.
                If CustomTree IsNot Nothing Then
                    MergeTree(Tree.Keys.ToList, CustomTree)
                Else
                    For Each Node In Tree.Values
                        TryAdd(Node.ID, Node)
                    Next
                End If

                'Shortcuts
                If CustomShortcuts IsNot Nothing Then MergeShortcuts(CustomShortcuts)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Walks every custom node and every assembly ID it lists; a node matching several IDs
        ''' triggers several inserts, which add it only once through the ContainsKey check in
        ''' InsertNodeWithParents.
        ''' </summary>
        Private Sub MergeTree(AssmblyIDs As List(Of Integer), ByRef Tree As SortedList(Of Integer, NavigationTreeNode))

            For Each TreeNode As NavigationTreeNode In Tree.Values
                For Each Assembly As Integer In TreeNode.AssemblyIDs
                    If AssmblyIDs.Contains(Assembly) Then
                        InsertNodeWithParents(TreeNode, Tree)
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Shortcuts already loaded from the service take precedence; a custom shortcut with the
        ''' same ID is ignored.
        ''' </summary>
        Private Sub MergeShortcuts(Shortcuts As SortedList(Of Integer, NavigationTreeShortcut))

            For Each Shortcut As NavigationTreeShortcut In Shortcuts.Values
                If Not Me.Shortcuts.ContainsKey(Shortcut.ID) Then Me.Shortcuts.Add(Shortcut.ID, Shortcut)
            Next

        End Sub

        ''' <summary>
        ''' Adds the node if its ID is new, then recurses to its parent while the parent ID is a key
        ''' of NewTree, so the chain stops at -1 or at the first ancestor missing from the custom
        ''' tree. It keeps climbing even when the node was already present.
        ''' </summary>
        Private Sub InsertNodeWithParents(ByVal NewNode As NavigationTreeNode, ByRef NewTree As SortedList(Of Integer, NavigationTreeNode))
            If Not ContainsKey(NewNode.ID) Then
                TryAdd(NewNode.ID, NewNode)
            End If
            If NewTree.ContainsKey(NewNode.IDParent) Then
                InsertNodeWithParents(NewTree(NewNode.IDParent), NewTree)
            End If
        End Sub

        ''' <summary>
        ''' Engine must be set before processing, because both loaders read
        ''' Options.Engine.Model.Manufacturer.TargetType; Shortcut is optional and only used by the
        ''' SOAP path.
        ''' </summary>
        Public Class Params
            Inherits ParamsBase

            Public Property Engine As Engine = Nothing
            Public Property Shortcut As NavigationTreeShortcut = Nothing

            Public Sub New(ByVal Context As String, ByVal Language As ElvaLia.Culture.Languages, ByVal Engine As Engine)
                MyBase.New(Context, Language)
                Me.Engine = Engine
            End Sub

            Public Sub New(ByVal Context As String, ByVal Language As ElvaLia.Culture.Languages, ByVal Engine As Engine, Shortcut As NavigationTreeShortcut)
                MyBase.New(Context, Language)
                Me.Engine = Engine
                Me.Shortcut = Shortcut
            End Sub
        End Class

    End Class

#Region "Classes"

    ''' <summary>
    ''' ExpandableObjectConverter lets property grids expand a node's properties.
    ''' </summary>
    <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class NavigationTreeNode

        ''' <summary>
        ''' -1 marks no parent; Root treats nodes with IDParent -1 as top level.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property IDParent As Integer = -1
        Public Property Name As String = ""
        ''' <summary>
        ''' Nodes and Parent read this owner's items, so relatives are found only among the items of
        ''' this owner.
        ''' </summary>
        Private Owner As NavigationTreeBase = Nothing

        ''' <summary>
        ''' The friend constructor seeds this with the node's own ID, and the public one takes the
        ''' list it is given; MergeTree compares these IDs with loaded node IDs.
        ''' </summary>
        Public ReadOnly Property AssemblyIDs As New List(Of Integer)

        ''' <summary>
        ''' Returns this node's assembly IDs followed by those of all its descendants, depth first,
        ''' with each ID listed once.
        ''' </summary>
        Public ReadOnly Property AssemblyIDs(IterateChilds As Boolean) As List(Of Integer)
            Get
                Dim AssIDs As New List(Of Integer)
                For Each AssemblyID As Integer In Me.AssemblyIDs
                    If Not AssIDs.Contains(AssemblyID) Then AssIDs.Add(AssemblyID)
                Next

                'Rekursivni nodes
                Dim Rekursivniq As New List(Of NavigationTreeNode)
                IterateNodes(Me, Rekursivniq)

                For Each Node In Rekursivniq
                    For Each ID As Integer In Node.AssemblyIDs
                        If Not AssIDs.Contains(ID) Then AssIDs.Add(ID)
                    Next
                Next
                Return AssIDs
            End Get

        End Property

        ''' <summary>
        ''' Appends descendants in depth-first pre-order: each child goes into List before its own
        ''' children.
        ''' </summary>
        Private Sub IterateNodes(ParentNode As NavigationTreeNode, List As List(Of NavigationTreeNode))
            For Each Node In ParentNode.Nodes
                List.Add(Node)
                If ParentNode.Nodes.Count > 0 Then IterateNodes(Node, List)
            Next
        End Sub

        Public Sub New(Owner As NavigationTreeBase, ID As Integer, IDParent As Integer, Name As String, AssemblyIDs As List(Of Integer))
            Me.Owner = Owner
            Me.ID = ID
            Me.IDParent = IDParent
            Me.Name = Name
            Me._AssemblyIDs = AssemblyIDs

        End Sub
        ''' <summary>
        ''' Used by both loaders; seeding AssemblyIDs with ID lets MergeTree keep a custom node that
        ''' lists this ID.
        ''' </summary>
        Friend Sub New(Owner As NavigationTreeBase, ID As Integer, IDParent As Integer, Name As String)
            Me.Owner = Owner
            Me.ID = ID
            Me.IDParent = IDParent
            Me.Name = Name
            AssemblyIDs.Add(ID)
        End Sub

        ''' <summary>
        ''' A new list is built on each read by scanning every owner item for an IDParent equal to
        ''' this ID, so changing the list does not change the tree.
        ''' </summary>
        Public ReadOnly Property Nodes As List(Of NavigationTreeNode)
            Get
                Dim ChildNodes As New List(Of NavigationTreeNode)
                For Each Node In Owner.Values
                    If Node.IDParent = ID Then ChildNodes.Add(Node)
                Next
                Return ChildNodes
            End Get
        End Property

        ''' <summary>
        ''' Nothing for root nodes (IDParent -1) and for any parent ID that is not among the owner's
        ''' keys.
        ''' </summary>
        Public ReadOnly Property Parent As NavigationTreeNode
            Get
                If Owner.ContainsKey(IDParent) Then
                    Return Owner(IDParent)
                Else
                    Return Nothing
                End If
            End Get
        End Property

    End Class

#End Region

End Namespace
