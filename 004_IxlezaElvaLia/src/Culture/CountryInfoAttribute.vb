' Attribute for enum fields that records a country's two-letter code, group, currency, language
' and phone prefix; CountryInfo reads it by reflection and copies it through the first
' constructor.
Namespace Culture
<AttributeUsage(AttributeTargets.Field)>
<ComponentModel.Browsable(True)>
Public Class CountryInfoAttribute
    Inherits Attribute
    Public Shadows ReadOnly Property [Group] As CountryGroups = CountryGroups.NotSet
    Public Shadows ReadOnly Property [Currency] As Currencies = Currencies._notset
    Public Shadows ReadOnly Property [Lang] As Languages = Languages._NA
    Public Shadows ReadOnly Property [ISOAlpha2] As String = ""
    Public Shadows ReadOnly Property [ISOAlpha3] As String = ""
    ''' <summary>
    ''' Neither constructor assigns ISOAlpha3 or ISONumeric, so they stay empty and -1.
    ''' </summary>
    Public Shadows ReadOnly Property [ISONumeric] As Integer = -1
    Public Shadows ReadOnly Property [PhonePrefix] As String = ""

    ''' <summary>
    ''' Copies field by field; CountryInfo uses it to duplicate a looked-up attribute.
    ''' </summary>
    Public Sub New(Info As CountryInfoAttribute)
        _Group = Info.Group
        _Currency = Info.Currency
        _Lang = Info.Lang
        _ISOAlpha2 = Info.ISOAlpha2
        _PhonePrefix = Info.PhonePrefix
    End Sub
    Public Sub New(ISOAlpha2 As String, Group As CountryGroups, Currency As Currencies, Lang As Languages, PhonePrefix As String)
        _ISOAlpha2 = ISOAlpha2
        _Group = Group
        _Currency = Currency
        _Lang = Lang
        _PhonePrefix = PhonePrefix
    End Sub
End Class
End Namespace
