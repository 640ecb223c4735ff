' Statistics update modes. An unset variable holds 0, which reads as _DEFAULT.
Namespace Database
Public Enum UpdateStatisticsOptions
  _DEFAULT = 0
  _SAMPLED = 3
  _FULLSCAN = 5
End Enum
End Namespace
