''' <summary>
''' Draw filter of IExplorerBarWP: the flat look of the bar has no focus rectangle around the
''' active group or item; everything else is drawn with the bar's fixed appearances.
''' </summary>
Public Class IExplorerBarWPDrawFilter
    Inherits DrawFilters.NoFocusRect
End Class
