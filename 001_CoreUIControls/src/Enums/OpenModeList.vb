' Open modes start at 1, so an uninitialized value matches no member.
Namespace Enums
Public Enum OpenModeList
  _New = 1
  _Edit = 2
End Enum
End Namespace
