' Holds a context name and a requested language for requests. Language checks that language
' against the context's registered client on every read.
Imports Ixleza.ElvaLia.Culture

Public MustInherit Class ParamsBase
    Private iLanguage As Languages = Languages._NA

    Public ReadOnly Property Language() As Languages
        Get
            If Manager.Clients.ContainsKey(Context) Then
                ' A language missing from SupportedLanguages falls back to the client's
                ' DefaultLanguage. With no client registered, the stored value is returned
                ' unchecked.
                If Manager.Clients(Context).SupportedLanguages.Contains(iLanguage) = True Then
                    Return iLanguage
                Else
                    Return Manager.Clients(Context).DefaultLanguage
                End If
            Else
                Return iLanguage
            End If
        End Get
    End Property

    Public ReadOnly Property Context() As String = "default"

    Sub New(ByVal Context As String, ByVal lang As Languages)
        If Context.Length > 0 Then Me.Context = Context
        iLanguage = lang
    End Sub
End Class
