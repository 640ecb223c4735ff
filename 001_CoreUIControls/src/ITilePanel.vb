Imports System.ComponentModel

''' <summary>
''' A panel divided into a grid of equal squares (tiles). Containers (ITailPanelContainer) are
''' placed on it: each starts at one tile and covers Rows × Columns tiles, and no two containers
''' share a tile. Tiles are numbered row by row from 0. ITilePanelEditor edits the containers.
''' </summary>
Public Class ITilePanel
  Inherits Panel

  ''' <summary>One square of the grid, with its neighbours (Nothing at the edge).</summary>
  Public Class Tile
    Public ReadOnly Property Owner As ITilePanel
    Public ReadOnly Property Index As Integer

    Friend Sub New(Owner As ITilePanel, Index As Integer)
      Me.Owner = Owner
      Me.Index = Index
    End Sub

    Public ReadOnly Property Row As Integer
      Get
        Return Index \ TileColumns
      End Get
    End Property
    Public ReadOnly Property Column As Integer
      Get
        Return Index Mod TileColumns
      End Get
    End Property

    Public ReadOnly Property NextInRow As Tile
      Get
        Return Owner.TileAt(Row, Column + 1)
      End Get
    End Property
    Public ReadOnly Property PreviousInRow As Tile
      Get
        Return Owner.TileAt(Row, Column - 1)
      End Get
    End Property
    Public ReadOnly Property NextInColumn As Tile
      Get
        Return Owner.TileAt(Row + 1, Column)
      End Get
    End Property
    Public ReadOnly Property PreviousInColumn As Tile
      Get
        Return Owner.TileAt(Row - 1, Column)
      End Get
    End Property

    ''' <summary>
    ''' True when Container, started at this tile, stays inside the grid and covers no tile of
    ''' another container.
    ''' </summary>
    Public Function IsAvailable(Container As ITailPanelContainer) As Boolean
      Return Owner.FitsAt(Index, Container.Rows, Container.Columns, Container)
    End Function

    ''' <summary>Bounds of the tile in the panel's client area.</summary>
    Public ReadOnly Property Bounds As Rectangle
      Get
        Return Owner.TileBounds(Row, Column, 1, 1)
      End Get
    End Property
  End Class

  Public Const TileRows As Integer = 4
  Public Const TileColumns As Integer = 4
  Private ReadOnly iTiles As New List(Of Tile)
  Private ReadOnly iContainers As New List(Of ITailPanelContainer)

  Public Sub New()
    MyBase.New()
    SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    For i As Integer = 0 To TileRows * TileColumns - 1
      iTiles.Add(New Tile(Me, i))
    Next
  End Sub

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property Tiles(Index As Integer) As Tile
    Get
      Return iTiles(Index)
    End Get
  End Property

  ''' <summary>The tile at row r and column c, or Nothing outside the grid.</summary>
  Public Function TileAt(r As Integer, c As Integer) As Tile
    If r < 0 OrElse c < 0 OrElse r >= TileRows OrElse c >= TileColumns Then Return Nothing
    Return iTiles(r * TileColumns + c)
  End Function

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property Containers As List(Of ITailPanelContainer)
    Get
      Return iContainers
    End Get
  End Property

  ''' <summary>
  ''' True when a block of Rows × Columns started at StartIndex stays inside the grid and covers no
  ''' tile of a container other than Ignore.
  ''' </summary>
  Public Function FitsAt(StartIndex As Integer, Rows As Integer, Columns As Integer, Ignore As ITailPanelContainer) As Boolean
    If StartIndex < 0 OrElse StartIndex >= iTiles.Count OrElse Rows < 1 OrElse Columns < 1 Then Return False
    Dim r0 = StartIndex \ TileColumns, c0 = StartIndex Mod TileColumns
    If r0 + Rows > TileRows OrElse c0 + Columns > TileColumns Then Return False
    Dim block As New Rectangle(c0, r0, Columns, Rows)
    For Each other In iContainers
      If other Is Ignore Then Continue For
      If block.IntersectsWith(other.TileBlock) Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Adds a container of Rows × Columns at the first tile where it fits and returns its name;
  ''' Item is the new container. When it fits nowhere, Item is Nothing and "" is returned.
  ''' </summary>
  Public Function AddContainer(Rows As Integer, Columns As Integer, ByRef Item As ITailPanelContainer) As String
    Item = Nothing
    For i As Integer = 0 To iTiles.Count - 1
      If FitsAt(i, Rows, Columns, Nothing) Then
        Dim n As Integer = iContainers.Count + 1
        Do While iContainers.Exists(Function(x) x.Name = "Container" & n)
          n += 1
        Loop
        Item = New ITailPanelContainer(Me) With {.Name = "Container" & n}
        Item.SetBlock(i, Rows, Columns)
        iContainers.Add(Item)
        Me.Controls.Add(Item)
        RefreshContianers()
        Return Item.Name
      End If
    Next
    Return ""
  End Function

  Public Sub Removecontainer(Item As ITailPanelContainer)
    If Item Is Nothing OrElse Not iContainers.Remove(Item) Then Exit Sub
    Me.Controls.Remove(Item)
    Item.Dispose()
    Invalidate()
  End Sub

  Public Sub ClearContainers()
    For Each c In iContainers.ToArray()
      Removecontainer(c)
    Next
  End Sub

  ''' <summary>Bounds of a block of tiles in the client area.</summary>
  Public Function TileBounds(Row As Integer, Column As Integer, Rows As Integer, Columns As Integer) As Rectangle
    Dim cr = ClientRectangle
    Dim w As Double = cr.Width / TileColumns, h As Double = cr.Height / TileRows
    Dim x1 = CInt(Math.Round(Column * w)), y1 = CInt(Math.Round(Row * h))
    Dim x2 = CInt(Math.Round((Column + Columns) * w)), y2 = CInt(Math.Round((Row + Rows) * h))
    Return New Rectangle(x1, y1, x2 - x1, y2 - y1)
  End Function

  ''' <summary>Places every container over its tiles again.</summary>
  Public Sub RefreshContianers()
    For Each c In iContainers
      c.Bounds = Rectangle.Inflate(TileBounds(c.TileBlock.Y, c.TileBlock.X, c.TileBlock.Height, c.TileBlock.Width), -2, -2)
    Next
    Invalidate()
  End Sub

  Protected Overrides Sub OnResize(e As EventArgs)
    MyBase.OnResize(e)
    RefreshContianers()
  End Sub

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    MyBase.OnPaint(e)
    Using pn As New Pen(Color.FromArgb(220, 220, 220))
      For Each t In iTiles
        Dim b = t.Bounds
        e.Graphics.DrawRectangle(pn, b.X, b.Y, b.Width - 1, b.Height - 1)
      Next
    End Using
  End Sub
End Class

''' <summary>
''' A block of tiles on an ITilePanel that hosts controls. Changing StartTileIndex, Rows or
''' Columns moves or resizes it when the new block fits; a block that does not fit is refused.
''' </summary>
<ToolboxItem(False)>
Public Class ITailPanelContainer
  Inherits Panel

  Private iStart As Integer = 0
  Private iRows As Integer = 1
  Private iColumns As Integer = 1

  Public Sub New(Owner As ITilePanel)
    MyBase.New()
    Me.Owner = Owner
    Me.BackColor = Color.WhiteSmoke
  End Sub

  <Browsable(False)>
  Public ReadOnly Property Owner As ITilePanel

  ''' <summary>The covered tiles as (column, row, columns, rows).</summary>
  <Browsable(False)>
  Public ReadOnly Property TileBlock As Rectangle
    Get
      Return New Rectangle(iStart Mod ITilePanel.TileColumns, iStart \ ITilePanel.TileColumns, iColumns, iRows)
    End Get
  End Property

  Friend Sub SetBlock(StartIndex As Integer, Rows As Integer, Columns As Integer)
    iStart = StartIndex : iRows = Rows : iColumns = Columns
  End Sub

  Private Sub TryBlock(StartIndex As Integer, Rows As Integer, Columns As Integer)
    If Owner IsNot Nothing AndAlso Not Owner.FitsAt(StartIndex, Rows, Columns, Me) Then Exit Sub
    SetBlock(StartIndex, Rows, Columns)
    Owner?.RefreshContianers()
  End Sub

  <Category("Layout")>
  Public Property StartTileIndex As Integer
    Get
      Return iStart
    End Get
    Set(value As Integer)
      TryBlock(value, iRows, iColumns)
    End Set
  End Property

  <Category("Layout")>
  Public Property Rows As Integer
    Get
      Return iRows
    End Get
    Set(value As Integer)
      TryBlock(iStart, value, iColumns)
    End Set
  End Property

  <Category("Layout")>
  Public Property Columns As Integer
    Get
      Return iColumns
    End Get
    Set(value As Integer)
      TryBlock(iStart, iRows, value)
    End Set
  End Property
End Class
