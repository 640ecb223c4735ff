Imports System.Collections.Concurrent
Imports Ixleza.ERP.Config

Namespace Catalogs
Public Class CombinedArticleListCache(Of TList As CombinedArticleList)
    Private Shared ReadOnly Property Cache As New ConcurrentDictionary(Of Integer, TList)
    Public Shared Sub Add(List As TList)

        ' Only operate when enabled
        If Configuration(Of [Global].Products.Performance).O.ClientCacheEnabled Then

            ' Cache each list only once per parameter set
            If Not Cache.ContainsKey(List.Params.KeyHash) Then
                ' If another thread adds the key first, TryAdd fails and this list is not cached.
                Cache.TryAdd(List.Params.KeyHash, List)

                ' Limit size of cache
                Dim MaxCacheSize = Configuration(Of [Global].Products.Performance).O.ClientCacheSize
                ' ConcurrentDictionary has no insertion order, so eviction takes the first
                ' enumerated key; a size of 0 drops even the new list. Evicted lists are not
                ' disposed, since the caller that added one or took it from Retrieve may still use it.
                While Cache.Count > MaxCacheSize
                    Dim Oldest = CType(Nothing, TList)

                    ' We don't care if the automatism skims the first entry away that was just about to be deleted, as long as we do
                    Dim OldestKey = Cache.Keys(0)
                    Cache.TryRemove(OldestKey, Oldest)
                End While
            End If
        End If
    End Sub

    Public Shared Function Exists(KeyHash As Integer) As Boolean
        If Cache.ContainsKey(KeyHash) Then Return True Else Return False
    End Function
    Public Shared Function Retrieve(KeyHash As Integer) As TList
        Dim Found As TList = Nothing
        If Cache.TryGetValue(KeyHash, Found) Then
            ' Resets General criteria that a previous caller set on the shared list.
            Found.CriteriaFilter(CombinedArticleList.ItemsSource.General).ResetCriteria
            Return Found
        Else
            Return Nothing
        End If
    End Function
End Class
End Namespace
