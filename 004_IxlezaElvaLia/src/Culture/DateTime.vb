Imports System.Globalization

Namespace Culture
    ''' <summary>
    ''' Date and time formats of the current culture, and parsing of stored values to dates.
    ''' </summary>
    Public Class DateTime
        ''' <summary>
        ''' The culture is read on each call, so every pattern follows the current thread's culture
        ''' at the moment it is used.
        ''' </summary>
        Private Shared ReadOnly Property Info As DateTimeFormatInfo
            Get
                Return CultureInfo.CurrentCulture.DateTimeFormat
            End Get
        End Property
        Public Shared ReadOnly Property LongDate As String
            Get
                Return Info.LongDatePattern
            End Get
        End Property
        Public Shared ReadOnly Property ShortDate As String
            Get
                Return Info.ShortDatePattern
            End Get
        End Property
        Public Shared ReadOnly Property LongTime As String
            Get
                Return Info.LongTimePattern
            End Get
        End Property
        Public Shared ReadOnly Property ShortTime As String
            Get
                Return Info.ShortTimePattern
            End Get
        End Property
        ''' <summary>
        ''' The date and time patterns are joined with one space. With en-US, for example,
        ''' ShortDateTime is "M/d/yyyy h:mm tt".
        ''' </summary>
        Public Shared ReadOnly Property LongDateTime As String
            Get
                Return LongDate & " " & LongTime
            End Get
        End Property
        Public Shared ReadOnly Property ShortDateTime As String
            Get
                Return ShortDate & " " & ShortTime
            End Get
        End Property

        Public Shared Function Pattern(f As DateTimeFormat) As String
            Select Case f
                Case DateTimeFormat.LongDate : Return LongDate
                Case DateTimeFormat.ShortDate : Return ShortDate
                Case DateTimeFormat.LongTime : Return LongTime
                Case DateTimeFormat.ShortTime : Return ShortTime
                Case DateTimeFormat.ShortDateTime : Return ShortDateTime
                ' This branch covers LongDateTime as well as any value not listed above.
                Case Else : Return LongDateTime
            End Select
        End Function

        Public Shared Function Format(d As Date, f As DateTimeFormat) As String
            ' Month and day names in the result also come from the current culture, because
            ' ToString uses it by default.
            Return d.ToString(Pattern(f))
        End Function

        Public Shared Function ToDate(d As Object) As Date
            Return d.ToDate()
        End Function
        ''' <summary>
        ''' Dates pass through; text must match one of Patterns; anything else gives DefaultValue.
        ''' </summary>
        Public Shared Function ToDate(d As Object, DefaultValue As Date, Patterns As String()) As Date
            Dim s = TryCast(d, String)
            ' Nothing also takes this path, because TryCast gives Nothing for it, so the text
            ' patterns apply to strings only.
            If s Is Nothing Then Return d.ToDate(DefaultValue)
            Dim r As Date
            ' With DateTimeStyles.None the text must match a pattern exactly, so leading or
            ' trailing spaces make the parse fail and DefaultValue is returned.
            If Date.TryParseExact(s, Patterns, CultureInfo.CurrentCulture, DateTimeStyles.None, r) Then Return r
            Return DefaultValue
        End Function
    End Class
End Namespace
