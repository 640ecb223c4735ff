Namespace Culture
    ''' <summary>
    ''' A Languages member with what the culture code needs of it (its charset).
    ''' </summary>
    Public Class Language
        Public ReadOnly Property Lang As Languages
        Public Sub New(Lang As Languages)
            _Lang = Lang
        End Sub

        ''' <summary>
        ''' Cyrillic for Russian, Bulgarian, Serbian and Ukrainian; Latin for the rest.
        ''' </summary>
        Public ReadOnly Property Charset As Charsets
            Get
                Select Case Lang
                    Case Languages.ru, Languages.bg, Languages.sr, Languages.ua : Return Charsets.Cyrillic
                    Case Else : Return Charsets.Latin
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Every language the system can translate into: each named member but _NA.
        ''' </summary>
        Public Shared ReadOnly Property SupportedLanguages As List(Of Languages)
            Get
                Return [Enum].GetValues(GetType(Languages)).Cast(Of Languages).Where(Function(l) l <> Languages._NA).ToList
            End Get
        End Property

        ''' <summary>
        ''' Turns a two-letter code into a Languages member, ignoring case. The member names are the
        ''' codes; the ISO codes el (Greek), uk (Ukrainian) and the country code cz map too. Any
        ''' other code gives _NA.
        ''' </summary>
        Public Shared Function FromISO(Code As String) As Languages
            Dim c = If(Code, "").Trim.ToLower
            Select Case c
                Case "el" : Return Languages.gr
                Case "uk" : Return Languages.ua
                Case "cz" : Return Languages.cs
            End Select
            Dim l As Languages
            If c.Length = 2 AndAlso [Enum].TryParse(c, True, l) AndAlso [Enum].IsDefined(GetType(Languages), l) Then Return l
            Return Languages._NA
        End Function
    End Class
End Namespace
