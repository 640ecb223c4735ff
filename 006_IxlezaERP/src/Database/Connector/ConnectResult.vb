' Connection outcomes. An unset variable holds 0, which matches no member.
Namespace Database.Connector
Public Enum ConnectResult
  _NoResult = -1
  ConnectedToServer = 1
  ConnectionToServerFailed = 9

  ConnectionScriptNotFound = 15
  ConnectionScriptLoadError = 16
End Enum
End Namespace
