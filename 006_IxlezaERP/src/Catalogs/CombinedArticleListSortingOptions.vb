' Sorting settings for a combined article list: ascending general sort with search-code matches
' first by default, other priorities off.
Namespace Catalogs
Public Class CombinedArticleListSortingOptions
	Public Property Direction As SortingDirection = SortingDirection.Ascending
	Public Property Field As SortingFields = SortingFields.general
	Public Property SearchCodeFirst As Boolean = True
	Public Property FlaggedProductsOnTop As Boolean = False
	Public Property GroupPriority As Boolean = False
	Public Property ConsiderDeliveryTime As Boolean = False
End Class
End Namespace
