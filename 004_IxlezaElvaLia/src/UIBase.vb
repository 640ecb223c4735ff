''' <typeparam name="T">Typ UI třídy pro tvorbu uživatelského rozhraní jádrem</typeparam>
Public Class UIBase(Of T)
    ''' <summary>
    ''' This replaces UI for every caller of the same T. Each closed generic type keeps its own
    ''' shared UI.
    ''' </summary>
    Public Shared Sub InjectUI(UIClass As T)
        UI = UIClass
    End Sub
    ''' <summary>
    ''' UI stays Nothing until InjectUI runs for this T.
    ''' </summary>
    Public Shared Property UI As T = Nothing
End Class
