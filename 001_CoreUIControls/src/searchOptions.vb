''' <summary>
''' Text match modes; _notset is last (value 4), so the zero default is StartWith.
''' </summary>
Public Enum SearchOptions
  StartWith
  EndsWith
  Contains
  Exact
  _notset
End Enum
