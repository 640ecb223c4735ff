''' <summary>
''' Shares program-wide state: an admin flag, a size starting at -1, the language code that
''' IsCzechOS tests, and a process list that starts as Nothing.
''' </summary>
Module GlobalSettings
    Public AdminMode As Boolean
    Public OnlineAnyDeskSize As Integer = -1
    Public OSLanguage As String = "en"
    Public Function IsCzechOS() As Boolean
        If OSLanguage = "cs" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public ExternalProcesses As List(Of System.Diagnostics.Process)
End Module
