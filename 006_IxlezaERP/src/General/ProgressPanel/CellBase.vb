' Cells group keyed items whose sub-items each carry one progress bar part. Totals roll up twice:
' sub-items to item, recomputed on every read of CellItemBase.ProgressBar, and items to cell,
' cached in CellBase.ProgressBar by Recount. A derived cell decides through SelectSubItems which
' sub-items of an incoming item belong to it, and UpdateItem replaces the stored entry and
' refreshes the cached totals. Disposal cascades from cell to items to sub-items to their parts.
Imports System.Reflection
Imports Ixleza.ERP.Errors

Namespace General.ProgressPanel
Public MustInherit Class CellBase
    Implements IDisposable

#Region "Properties"

    Public Property TileType As TileTypes
    Public Property Key As String = ""
    Public Property Name As String = ""
    Public Property Items As New SortedList(Of String, CellItemBase)
    Public Property ProgressBar As New ProgressBar


#End Region

#Region "Constructors"

    Public Sub New(TileType As TileTypes, Key As String, Name As String)

        Me.TileType = TileType
        ' The stored key is the tile type value, an underscore, then the given key, so equal keys
        ' under different tile types stay distinct.
        Me.Key = Me.TileType & "_" & Key
        Me.Name = Name

        ' Items is still empty here, so this replaces the initial bar with an empty total.
        Recount()

    End Sub

#End Region

#Region "Methods"

    Public Function IsEmpty() As Boolean

        Return Items.Count = 0

    End Function

    Public Sub ClearItems()

        Items.Clear()
        Recount()

    End Sub

    ''' <summary>
    ''' Returns the sub-items of Item that belong in this cell. An empty list means the item has no
    ''' place here. The result must not be Nothing, because UpdateItem reads its Count.
    ''' </summary>
    Public MustOverride Function SelectSubItems(Item As CellItemBase) As List(Of CellSubItemBase)

    ''' <summary>
    ''' Removes any entry with the same key, then re-adds a new wrapper holding only the selected
    ''' sub-items. If the key was absent and nothing is selected, nothing changes and Recount is
    ''' skipped. If the key was present and nothing is selected, the item is dropped and totals are
    ''' recounted.
    ''' </summary>
    Public Sub UpdateItem(Item As CellItemBase)

        Try

            Dim NeedToRecount As Boolean = False
            If Items.ContainsKey(Item.Key) Then
                Items.Remove(Item.Key)
                NeedToRecount = True
            End If

            Dim CellSubItems = SelectSubItems(Item)
            If CellSubItems.Count > 0 Then
                ' A fresh wrapper is stored rather than Item itself, so the cell keeps only its
                ' filtered sub-items.
                Dim CellItem As New CellItemBase
                CellItem.Key = Item.Key
                CellItem.SubItems = CellSubItems
                Items.Add(CellItem.Key, CellItem)
                NeedToRecount = True
            End If

            If NeedToRecount Then Recount()

        Catch ex As Exception
            ' Errors are logged and swallowed, so the caller gets no signal.
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Public Sub Recount()

        Try

            ' Totals are built in a local bar and assigned only at the end, so a failure partway
            ' leaves the previous totals in place.
            Dim ProgressBar As New ProgressBar
            For Each Item In Items.Values

                For Each ProgressBarPart In Item.ProgressBar.ProgressBarParts.Values

                    ' Parts are merged by Status. For example, two items each with a part of that
                    ' status holding 3 items and quantity 10 give one part with 6 and 20.
                    If ProgressBar.ProgressBarParts.ContainsKey(ProgressBarPart.Status) Then

                        ProgressBar.ProgressBarParts(ProgressBarPart.Status).NumberOfItems += ProgressBarPart.NumberOfItems
                        ProgressBar.ProgressBarParts(ProgressBarPart.Status).Quantity += ProgressBarPart.Quantity

                    Else

                        ' The totals get their own part object instead of reusing the item's part.
                        Dim NewProgressBarPart As New ProgressBarPart
                        NewProgressBarPart.Status = ProgressBarPart.Status
                        NewProgressBarPart.NumberOfItems = ProgressBarPart.NumberOfItems
                        NewProgressBarPart.Quantity = ProgressBarPart.Quantity
                        ProgressBar.ProgressBarParts.Add(ProgressBarPart.Status, NewProgressBarPart)


                    End If

                Next
            Next

            Me.ProgressBar = ProgressBar

        Catch ex As Exception
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Pour détecter les appels redondants

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' After disposal Items is Nothing, so members that read it fail afterwards.
            If ProgressBar IsNot Nothing Then ProgressBar.Dispose()

            If Items IsNot Nothing Then
                For Each Item In Items.Values
                    Item.Dispose()
                Next
                Items.Clear()
                Items = Nothing
            End If

            Me.disposedValue = True
        End If
    End Sub

    ' Ce code a été ajouté par Visual Basic pour permettre un appel correct de la méthode Dispose.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ne modifiez pas ce code. Insérez le code de nettoyage ci-dessus, dans la méthode Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' One keyed entry of a cell, with the sub-items that the cell's SelectSubItems kept.
''' </summary>
Public Class CellItemBase
    Implements IDisposable

#Region "Properties"

    Public Property Key As String = ""
    Public Property SubItems As New List(Of CellSubItemBase)

    ''' <summary>
    ''' Recomputed from SubItems on every read, merging parts by Status into a new bar. If any
    ''' sub-item has no ProgressBarPart, reading its Status throws, and the error is logged and an
    ''' empty bar is returned.
    ''' </summary>
    Public ReadOnly Property ProgressBar As ProgressBar
        Get

            Try

                Dim Result As New ProgressBar
                For Each SubItem In SubItems

                    If Result.ProgressBarParts.ContainsKey(SubItem.ProgressBarPart.Status) Then

                        Result.ProgressBarParts(SubItem.ProgressBarPart.Status).NumberOfItems += SubItem.ProgressBarPart.NumberOfItems
                        Result.ProgressBarParts(SubItem.ProgressBarPart.Status).Quantity += SubItem.ProgressBarPart.Quantity

                    Else

                        Dim NewProgressBarPart As New ProgressBarPart
                        NewProgressBarPart.Status = SubItem.ProgressBarPart.Status
                        NewProgressBarPart.NumberOfItems = SubItem.ProgressBarPart.NumberOfItems
                        NewProgressBarPart.Quantity = SubItem.ProgressBarPart.Quantity
                        Result.ProgressBarParts.Add(SubItem.ProgressBarPart.Status, NewProgressBarPart)

                    End If

                Next

                Return Result

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return New ProgressBar
            End Try

        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Pour détecter les appels redondants

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            If SubItems IsNot Nothing Then
                For Each SubItem In SubItems
                    SubItem.Dispose()
                Next
                SubItems.Clear()
                SubItems = Nothing
            End If

            Me.disposedValue = True
        End If
    End Sub

    ' Ce code a été ajouté par Visual Basic pour permettre un appel correct de la méthode Dispose.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ne modifiez pas ce code. Insérez le code de nettoyage ci-dessus, dans la méthode Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' One source record, ID defaulting to -1, contributing its single part to the item totals.
''' </summary>
Public Class CellSubItemBase
    Implements IDisposable

#Region "Properties"

    Public Property ID As Integer = -1
    Public Property ProgressBarPart As ProgressBarPart

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Pour détecter les appels redondants

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' The part is disposed along with the sub-item that owns it.
            If ProgressBarPart IsNot Nothing Then ProgressBarPart.Dispose()

            Me.disposedValue = True
        End If
    End Sub

    ' Ce code a été ajouté par Visual Basic pour permettre un appel correct de la méthode Dispose.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ne modifiez pas ce code. Insérez le code de nettoyage ci-dessus, dans la méthode Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

End Namespace
