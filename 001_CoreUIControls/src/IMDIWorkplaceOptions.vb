''' <summary>
''' Workplace layout choices for SetWorklpace; the zero default is _default.
''' </summary>
Public Enum IMDIWorkplaceOptions
  _default
  maximized
  bordersonly
End Enum
