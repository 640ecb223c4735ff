' Exposes the retail-screen settings as typed properties. Each getter and setter forwards to the
' keyed accessors inherited from Configuration(Of RetailScreen), so the class keeps no fields of
' its own. The System.ComponentModel attributes set the label, group and help text that a property
' grid shows for each entry.
Imports System.ComponentModel

Namespace Config.Global
Namespace SingleMannerApplication

Public Class RetailScreen
	Inherits Configuration(Of RetailScreen)

#Region "Automatic reset"

    <DisplayName("Automaticky resetovat vyhledanou položku")>
    <Category("Automatický reset")>
    <Description("Po vyhledání se položka automaticky resetuje po uplynutí nastaveného časového intervalu.")>
    Public Property AutoReset As Boolean
        Get
            ' The getter and the setter must use the same key, or writes would never be read back.
            ' The getter passes True alongside the key as its fallback value.
            Return GetValueBoolean(110022001, True)
        End Get
        Set
            SetValueBoolean(110022001, Value)
        End Set
    End Property

    <DisplayName("Interval automatického resetu vyhledané položky")>
    <Category("Automatický reset")>
    <Description("(interval v sekundách)")>
    Public Property AutoResetInterval As Integer
        Get
            ' The description gives the unit as seconds, so the fallback of 30 is half a minute.
            ' The setter stores any Integer as given, with no range check here.
            Return GetValueInteger(110022002, 30)
        End Get
        Set
            SetValueInteger(110022002, Value)
        End Set
    End Property
#End Region

#Region "Search algorithm"

    <DisplayName("Hledat v katalogovém čísle")>
    <Category("Možnosti hledání")>
    <Description("Pokud není položka nalezena pomocí čárového kódu, bude provedeno hledání v kódech položek (katalogová čísla)")>
    Public Property SearchForCodes As Boolean
        Get
            Return GetValueBoolean(110022003, True)
        End Get
        Set
            SetValueBoolean(110022003, Value)
        End Set
    End Property

    <DisplayName("Hledat v interním kódu")>
    <Category("Možnosti hledání")>
    <Description("Pokud není položka nalezena pomocí čárového kódu, bude provedeno hledání v interních číslech položek (produktová čísla)")>
    Public Property SearchForCodesInternal As Boolean
        Get
            ' Both search flags fall back to True and use separate keys, so either one can be
            ' switched off without changing the other.
            Return GetValueBoolean(110022004, True)
        End Get
        Set
            SetValueBoolean(110022004, Value)
        End Set
    End Property

#End Region

End Class
End namespace
End namespace
