' Three-state flag where -1 is Default, so VB's CInt(True), which is -1, maps to Default.
Namespace DataTypes
Public Enum BooleanWithDefault
  [False]
  [True]
  [Default] = -1
End Enum
End Namespace
