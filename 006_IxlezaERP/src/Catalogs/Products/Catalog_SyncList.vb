' Builds the set of top-level product IDs (ID_Level=1 in SKLAD_Produkty) to be synchronized.
' CatalogSyncList overrides ParallelList's ProcessInternal to refill itself, keyed by ID, with one
' CatalogSyncListItem per row. CatalogSyncListParams, exposed as Options, shapes the query:
' archived rows are excluded by default, and a non-empty brand list limits rows to those brands.
' Options are read only while the query is built, so set them before processing runs.
Imports System.Collections.Concurrent
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Data.TecDOC

Namespace Catalogs.Products

    ''' <summary>
    ''' Vnejší položka katalogu
    ''' </summary>
    Public Class CatalogSyncListItem
        ''' <summary>
        ''' The constructor writes the backing field _ID, since this auto-property has no setter.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1

        Public Sub New(ID As Integer)
            _ID = ID
        End Sub
    End Class

    ''' <summary>
    ''' Nastavení načítacího seznamu
    ''' </summary>
    Public Class CatalogSyncListParams
        ''' <summary>
        ''' The reference is read-only, but callers add brands to the list itself. An empty list
        ''' applies no brand filter.
        ''' </summary>
        Public ReadOnly Property BrandLimitation As New List(Of String)
        Public Property ExcludeArchived As Boolean = True
    End Class

    ''' <summary>
    ''' Seznam zboží pro synchronizaci
    ''' </summary>
    Public Class CatalogSyncList
        Inherits ParallelList(Of Integer, CatalogSyncListItem)

        Public ReadOnly Property Options As New CatalogSyncListParams

        Protected Overrides Sub ProcessInternal()
            ' Clearing first makes each run hold only the current query result instead of adding
            ' to earlier items.
            Me.Clear()
            Try
                Dim t0 = DateTime.Now.Ticks
                Using cmd As New SQLCommand()
                    Dim qu As New Query
                    With qu
                        .Append("SELECT ID ")
                        .Append("FROM       SKLAD_Produkty ")
                        .Append("WHERE      ID_Level=1 ")
                        If Options.ExcludeArchived Then .Append("AND        Archivace=0 ")
                        ' Each brand becomes its own named parameter. For example, two brands
                        ' create Brand0 and Brand1, and the texts AddParameter returns for them
                        ' are joined with commas inside IN (...).
                        If Options.BrandLimitation.Count > 0 Then .Append("AND        TecDOC_BrandName IN (" & String.Join(",", Options.BrandLimitation.Select(Function(Brand, i) cmd.AddParameter("Brand" & i, SqlDbType.NVarChar, Brand))) & ") ")
                    End With
                    cmd.CommandText = qu.Text
                    Dim id As Integer
                    Do While cmd.Read
                        id = cmd.ReadInt32("ID")
                        Me.TryAdd(id, New CatalogSyncListItem(id))
                    Loop
                End Using
            Catch ex As Exception
                ' Errors are logged and passed on to the caller, since a failure mid-read can leave
                ' the list partly filled.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Throw
            End Try
        End Sub

    End Class

End Namespace
