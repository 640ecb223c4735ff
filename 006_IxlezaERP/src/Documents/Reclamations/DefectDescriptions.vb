' Two Flags enums store defect symptoms, and when the defect appears, as bit sets. Each member is
' one bit from 1 << n, so several members combine with Or into one value.
Imports System

Namespace Documents.Reclamations

<Flags>
Public Enum ELECTRO_DefectDescriptionFlag
  _None = 0
  ''' <summary>
  ''' Example: DoesNotStart (8) Or LowVoltage (32) gives 40, and test a bit with And. Bits 0 to 14
  ''' are used, so all of them together give 32767.
  ''' </summary>
  DamagedBearing = 1 << 0
  BrokenAxle = 1 << 1
  MalfunctioningStarterSwitch = 1 << 2
  DoesNotStart = 1 << 3
  HighCurrent = 1 << 4
  LowVoltage = 1 << 5
  PowerIndicatorLightsUp = 1 << 6
  GoingHard = 1 << 7
  DamagedBody = 1 << 8
  MalfunctioningPump = 1 << 9
  OilLeaks = 1 << 10
  DamagedRamenice = 1 << 11
  ShortCiscuit = 1 << 12
  Noisy = 1 << 13
  ExchangeForDifferentPart = 1 << 14
End Enum

<Flags>
Public Enum ELECTRO_DefectAppearingFlag
  _None = 0
  DependingOnNumberOfRotations = 1 << 0
  AppearsOnlySometimes = 1 << 1
  ColdEngine = 1 << 2
  WarmEngine = 1 << 3
  NoneOfListed = 1 << 4
End Enum

End Namespace
