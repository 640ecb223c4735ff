''' <summary>
''' A control that keyboard navigation (Tab/Enter moving between the fields of a form) can ask
''' whether it holds the focus and whether it can take it. A composite control answers for its
''' inner fields.
''' </summary>
Public Interface IKeyboardNavigationSupport
  ReadOnly Property Focused As Boolean
  ReadOnly Property CanFocus As Boolean
End Interface
