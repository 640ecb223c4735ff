' The tests reach the windows' controls (Friend, as the designer declares them).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TerminalClient.Tests")>
