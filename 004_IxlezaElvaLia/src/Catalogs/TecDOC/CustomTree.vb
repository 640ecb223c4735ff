' Models a catalogue tree whose nodes and shortcuts each carry a set of TecDoc IDs, while the
' owning CustomTree holds the list of IDs currently available. A node or shortcut counts as hidden
' when none of its own IDs appear in the owner's list. Filling or replacing the owner's TecDocIDs
' therefore changes visibility without touching the items themselves. Nodes link upward through
' Parent and downward through their own ID-keyed child list. Adding an ID to a node also adds it
' to every ancestor, and the tree can flatten the whole hierarchy on demand into one ID-keyed
' list.
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC

Namespace Catalogs.TecDOC
    ''' <summary>
    ''' Owner, parent, ID and name are fixed at construction, while children and IDs are filled
    ''' afterwards through the exposed Nodes list and AddTecDocID.
    ''' </summary>
    Public Class CustomTreeNode
        Private iID As Integer = -1
        Private iName As String = ""
        Private iOwner As CustomTree = Nothing
        Private iParent As CustomTreeNode = Nothing
        ''' <summary>
        ''' Children are keyed by ID, so enumerating Values yields them in ascending ID order rather
        ''' than insertion order, and adding a second child with the same ID throws.
        ''' </summary>
        Private iNodes As New SortedList(Of Integer, CustomTreeNode)
        Private iTecDocIDs As New List(Of Integer)

        ReadOnly Property Level As Integer
            Get
                ' Counts parent links up to a top node: a node without a parent is level 0, its
                ' child 1, a grandchild 2.
                Dim iLevel = 0
                Dim nNode As CustomTreeNode = Me
                Do While nNode.Parent IsNot Nothing
                    nNode = nNode.Parent
                    iLevel += 1
                Loop
                Return iLevel
            End Get
        End Property

        ReadOnly Property ID As Integer
            Get
                Return iID
            End Get
        End Property

        ReadOnly Property Name As String
            Get
                Return iName
            End Get
        End Property

        ReadOnly Property Owner As CustomTree
            Get
                Return iOwner
            End Get
        End Property

        ReadOnly Property Parent As CustomTreeNode
            Get
                Return iParent
            End Get
        End Property

        ReadOnly Property IDParent As Integer
            Get
                ' Top-level nodes have no parent and report -1, the same value as an unset ID.
                If (Parent IsNot Nothing) Then
                    Return Parent.ID
                End If
                Return -1
            End Get
        End Property

        ReadOnly Property Nodes As SortedList(Of Integer, CustomTreeNode)
            Get
                Return iNodes
            End Get
        End Property

        ReadOnly Property TecdocIDs As List(Of Integer)
            Get
                Return iTecDocIDs
            End Get
        End Property

        Public Sub AddTecDocID(ByVal ID As Integer)
            ' The Contains check keeps each ID once; the recursive call repeats this on the
            ' parent, so every ancestor ends up holding all IDs added to its descendants, which
            ' keeps a parent visible whenever any such descendant is.
            If Not (iTecDocIDs.Contains(ID)) Then iTecDocIDs.Add(ID)
            If (Parent IsNot Nothing) Then Parent.AddTecDocID(ID)
        End Sub

        ReadOnly Property Hidden As Boolean
            Get
                ' Visible as soon as one of its IDs is in the owner's list; a node with no IDs, or
                ' none matching, is hidden. The owner's list is read on every call, so the result
                ' follows later changes to it.
                Dim nFound = False
                For Each nID As Integer In iTecDocIDs
                    If Owner.TecDocIDs.Contains(nID) Then
                        nFound = True
                        Exit For
                    End If
                Next
                If nFound Then Return False
                Return True
            End Get
        End Property

        Sub New(ByVal Owner As CustomTree, ByVal Parent As CustomTreeNode, ByVal ID As Integer, ByVal Name As String)
            iOwner = Owner
            iParent = Parent
            iID = ID
            iName = Name
        End Sub

    End Class

    ''' <summary>
    ''' Stand-alone entry with a description and image, tied to the same owner list as nodes but
    ''' without a parent, so its IDs are not passed on anywhere.
    ''' </summary>
    Public Class CustomTreeShortcut
        Private iID As Integer = -1
        Private iName As String = ""
        Private iOwner As CustomTree = Nothing
        Private iImage As Object = Nothing
        Private iDescription As String = ""
        Private iTecDocIDs As New List(Of Integer)

        ReadOnly Property ID As Integer
            Get
                Return iID
            End Get
        End Property

        ReadOnly Property Name As String
            Get
                Return iName
            End Get
        End Property

        ReadOnly Property Description As String
            Get
                Return iDescription
            End Get
        End Property

        ReadOnly Property Owner As CustomTree
            Get
                Return iOwner
            End Get
        End Property

        ReadOnly Property Image As Object
            Get
                Return iImage
            End Get
        End Property

        ReadOnly Property TecdocIDs As List(Of Integer)
            Get
                Return iTecDocIDs
            End Get
        End Property

        Public Sub AddTecDocID(ByVal ID As Integer)
            If Not (iTecDocIDs.Contains(ID)) Then iTecDocIDs.Add(ID)
        End Sub


        ReadOnly Property Hidden As Boolean
            Get
                ' Same rule as for a node: hidden unless one of its IDs is in the owner's list,
                ' and hidden when it has none.
                Dim nFound = False
                For Each nID As Integer In iTecDocIDs
                    If Owner.TecDocIDs.Contains(nID) Then
                        nFound = True
                        Exit For
                    End If
                Next
                If nFound Then Return False
                Return True
            End Get
        End Property

        Sub New(ByVal Owner As CustomTree, ByVal ID As Integer, ByVal Name As String, ByVal Description As String, ByVal Image As Object)
            iOwner = Owner
            iID = ID
            iName = Name
            iDescription = Description
            iImage = Image
        End Sub
    End Class

    Public Class CustomTree
        Implements IDisposable

#Region "Properties"

#Region "Declarations"
        ''' <summary>
        ''' Holds only the top-level nodes; deeper nodes are reached through each node's own Nodes.
        ''' </summary>
        Private iNodes As New SortedList(Of Integer, CustomTreeNode)
        Private iShortcuts As New SortedList(Of Integer, CustomTreeShortcut)
        Private iTecDocIDs As New List(Of Integer)
        Private iIDProfile As Integer = -1
        Private iIDEngine As Integer = -1
#End Region

#Region "Properties"
        ReadOnly Property Nodes As SortedList(Of Integer, CustomTreeNode)
            Get
                Return iNodes
            End Get
        End Property

        ReadOnly Property Shortcuts As SortedList(Of Integer, CustomTreeShortcut)
            Get
                Return iShortcuts
            End Get
        End Property

        ReadOnly Property NodesAll As SortedList(Of Integer, CustomTreeNode)
            Get
                ' Builds a fresh list on each call, visiting each top node and then its subtree
                ' depth first. Because the result is keyed by ID it comes back sorted by ID, and
                ' an ID occurring twice anywhere in the tree makes SortedList.Add throw
                ' ArgumentException.
                Dim nList As New SortedList(Of Integer, CustomTreeNode)
                For Each Item As CustomTreeNode In iNodes.Values
                    nList.Add(Item.ID, Item)
                    TraverseNodes(Item, nList)
                Next
                Return nList
            End Get
        End Property

        Private Sub TraverseNodes(Node As CustomTreeNode, List As SortedList(Of Integer, CustomTreeNode))
            For Each Item As CustomTreeNode In Node.Nodes.Values
                List.Add(Item.ID, Item)
                TraverseNodes(Item, List)
            Next
        End Sub

        ''' <summary>
        ''' The setter swaps the whole list; since Hidden reads this property each time, assigning a
        ''' new list immediately changes which nodes and shortcuts count as visible.
        ''' </summary>
        Property TecDocIDs As List(Of Integer)
            Get
                Return iTecDocIDs
            End Get
            Set(value As List(Of Integer))
                iTecDocIDs = value
            End Set
        End Property
#End Region
#End Region

#Region "Methods"

#Region "Methods"
        Sub New(ByVal ProfileID As Integer, ByVal EngineID As Integer)
            iIDProfile = ProfileID
            iIDEngine = EngineID
        End Sub


#End Region
#End Region

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The flag makes every call after the first do nothing. Clearing TecDocIDs empties the
            ' list object itself, so a list handed in through the setter is emptied for its
            ' supplier too.
            If Not Me.disposedValue Then
                If disposing Then
                End If
                iNodes.Clear()
                TecDocIDs.Clear()
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class

End Namespace
