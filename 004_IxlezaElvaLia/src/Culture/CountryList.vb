' Builds an ordered list of countries around a primary country. The constructor takes CountryInfo
' objects from a shared cache with one entry per Countries value and lets the subclass fill them
' through InitializeCountry for the chosen language. It then filters them by CountryListOptions,
' sets each Flag and sorts them by a composite string key. The cached objects are shared by every
' CountryList, so Flag and whatever InitializeCountry writes reflect the list that touched them
' last. The From functions build fresh CountryInfo objects instead.
Namespace Culture
Public MustInherit Class CountryList
    Inherits List(Of CountryInfo)

    ''' <summary>
    ''' Called from the base constructor before the derived class's constructor body has run, so
    ''' overrides must not depend on state set there.
    ''' </summary>
    Public MustOverride Sub InitializeCountry(ByRef Info As CountryInfo, Lang As Languages)

    Private Class CountryListInternal
        Inherits SortedList(Of Countries, CountryInfo)
        Public Sub New()
            MyBase.New()
            For Each v As Countries In [Enum].GetValues(GetType(Countries))
                Add(v, New CountryInfo(v))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Built once when the class is first used; its CountryInfo instances are handed out directly
    ''' to every list.
    ''' </summary>
    Private Shared InternalList As New CountryListInternal

    Public ReadOnly Property PrimaryCountry As CountryInfo = Nothing
    Private Lang As Languages = Languages._NA

    Public Sub New(Primary As Countries, Accessible As List(Of Integer), Filter As CountryListOptions, Lang As Languages)
        Me.Lang = Lang
        _PrimaryCountry = InternalList.Item(Primary)
        InitializeCountryInternal(PrimaryCountry)
        If Filter = CountryListOptions.Empty Then
            Exit Sub
        End If
        Dim l As New SortedList(Of String, CountryInfo)
        For Each c As Countries In [Enum].GetValues(GetType(Countries))
            If c = Countries._notset Then Continue For
            Select Case Filter
                Case CountryListOptions.Primary
                    If Not c = Primary Then Continue For
                Case CountryListOptions.Primary_Accessible
                    ' And does not short-circuit, so Accessible must be non-Nothing for this
                    ' filter and the next; a Filter value not listed here excludes nothing.
                    If Not c = Primary And Not Accessible.Contains(c) Then Continue For
                Case CountryListOptions.Primary_Accessible_Neighbours
                    If Not c = Primary And Not Accessible.Contains(c) And Not PrimaryCountry.Neighbours.Contains(c) Then Continue For
                Case CountryListOptions.behalvezelf
                    If c = Primary Then Continue For
            End Select
            Dim DoubleCountry As Boolean = False
            Dim info As CountryInfo = InternalList.Item(c)
            InitializeCountryInternal(info)
            If Not DoubleCountry Then
                Dim s As String = ""

                ' Flag priority is primary, then preffered, then neighbour: each is assigned only
                ' while Flag is still other.
                info.Flag = CountryInfoFlags.other
                ' Country is never _notset here because that value is skipped above, so this
                ' segment is always "1_".
                If info.Country = Countries._notset Then s += "0_" Else s += "1_"

                If info.Country = Primary Then
                    s += "0_"
                    If info.Flag = CountryInfoFlags.other Then info.Flag = CountryInfoFlags.primary
                Else
                    s += "1_"
                End If
                If Accessible IsNot Nothing Then
                    If Accessible.Contains(c) Then
                        s += "0_"
                        If info.Flag = CountryInfoFlags.other Then info.Flag = CountryInfoFlags.preffered
                    Else
                        s += "1_"
                    End If
                End If

                If PrimaryCountry IsNot Nothing Then
                    If PrimaryCountry.Neighbours.Contains(c) Then
                        s += "0_"
                        If info.Flag = CountryInfoFlags.other Then info.Flag = CountryInfoFlags.neighbour
                    Else
                        s += "1_"
                    End If
                End If
                ' Example with primary DE and Accessible holding only FR: DE gets 1_0_1_1_, FR
                ' (also a neighbour) 1_1_0_0_, AT 1_1_1_0_, others 1_1_1_1_, so the list runs
                ' primary, accessible, neighbours, rest, each ordered by Name. The trailing enum
                ' name keeps keys unique, so Add does not throw on equal names.
                s += info.Name
                s += "_" & info.Country.ToString
                l.Add(s, info)
            End If
        Next

        For Each v In l.Values
            Add(v)
        Next
    End Sub

    Private Sub InitializeCountryInternal(ByRef Info As CountryInfo)
        InitializeCountry(Info, Lang)
    End Sub

    ''' <summary>
    ''' Unlike the constructor, these build a new CountryInfo instead of using the shared cache; the
    ''' _notset fallback is returned without InitializeCountry.
    ''' </summary>
    Protected Function FromCountry([ID] As Countries) As CountryInfo
        For Each v As Countries In [Enum].GetValues(GetType(Countries))
            If v = [ID] Then
                Dim c As New CountryInfo(v)
                InitializeCountryInternal(c)
                Return c
            End If
        Next
        Return New CountryInfo(Countries._notset)
    End Function
    ''' <summary>
    ''' Matches the two-letter code case-insensitively and returns the first match in enum order.
    ''' </summary>
    Protected Function FromISOCode(Code As String) As CountryInfo
        For Each v As Countries In [Enum].GetValues(GetType(Countries))
            Dim c As New CountryInfo(v)
            If c.ISOAlpha2.ToLower.Equals(Code.ToLower) Then
                InitializeCountryInternal(c)
                Return c
            End If
        Next
        Return New CountryInfo(Countries._notset)
    End Function
    Protected Function FromInt32(ID As Integer) As CountryInfo
        For Each v As Countries In [Enum].GetValues(GetType(Countries))
            If v = ID Then
                Dim c As New CountryInfo(v)
                InitializeCountryInternal(c)
                Return c
            End If
        Next
        Return New CountryInfo(Countries._notset)
    End Function

End Class
End Namespace
