' Models product returns: a ProductReturns container holds a list of ProductReturnItem records and
' a Permissions enum. Each item carries English-named descriptive fields alongside a larger set of
' separately named fields. The item constructor fills most of the latter with placeholder values:
' -1 for the ID-style integers, empty strings, False and zero.
Imports System.Collections.Generic

Namespace Entities
    Public Class ProductReturns
        ''' <summary>
        ''' Named values start at 1, so an unassigned Permissions field holds 0, which matches none
        ''' of them.
        ''' </summary>
        Enum Permissions As Integer
            None = 1
            Read = 2
            ReadWrite = 3
        End Enum

        ''' <summary>
        ''' The initializer gives every ProductReturns its own empty list, so Items can be added to
        ''' without a null check.
        ''' </summary>
        Property Items As New List(Of ProductReturnItem)
    End Class

    Public Class ProductReturnItem

        Public Property Number As String
        Public Property IssuedDate As Date
        Public Property ReturnReason As String
        Public Property Assessment As String
        Public Property Resolution As String
        Public Property Status As String
        ''' <summary>
        ''' Not set by the constructor, so Products stays Nothing until a list is assigned, and Add
        ''' on a new item would throw NullReferenceException.
        ''' </summary>
        Public Property Products As List(Of ProductReturnProduct)

        ''' <summary>
        ''' Number, IssuedDate, ReturnReason, Assessment, Resolution and Status are left untouched
        ''' here, so they start as Nothing or the default Date.
        ''' </summary>
        Public Sub New()
            ' ID, IDPolozka, IDKontakt and IDPrijemce start at -1 rather than 0, so they differ
            ' from an integer that was never set.
            Me.ID = -1
            Me.IDPolozka = -1
            Me.V = False
            Me.D = False
            Me.P = False
            Me.CisloListu = String.Empty
            Me.CisloSkupiny = String.Empty
            Me.Dodavatel = String.Empty
            Me.Vyrobce = String.Empty
            Me.Mnozstvi = 0D
            Me.Nazev = String.Empty
            Me.Duvod = String.Empty
            Me.Posouzeni = String.Empty
            Me.ZpusobReseni = String.Empty
            Me.Stav = String.Empty
            Me.CisloDokladu = String.Empty
            Me.CisloVydejky = String.Empty
            Me.CisloDobropisu = String.Empty
            Me.Poznamka = String.Empty
            Me.PoznamkaPolozka = String.Empty
            Me.IdentifA = String.Empty
            Me.IdentifB = String.Empty
            Me.IdentifC = String.Empty
            Me.IDKontakt = -1
            Me.IDPrijemce = -1
            Me.CenaOdkup = 0D
            Me.Z = False
        End Sub

        Public Property ID As Integer
        Public Property IDPolozka As Integer
        Public Property V As Boolean
        Public Property D As Boolean
        Public Property P As Boolean
        Public Property CisloListu As String
        ''' <summary>
        ''' DatumZavedeni, PosouzeniID, IDReseni and StavID get no constructor value and keep their
        ''' type defaults.
        ''' </summary>
        Public Property DatumZavedeni As Date
        Public Property CisloSkupiny As String
        Public Property Dodavatel As String
        Public Property Vyrobce As String
        Public Property Mnozstvi As Decimal
        Public Property Nazev As String
        Public Property Duvod As String
        Public Property Posouzeni As String
        Public Property PosouzeniID As Integer
        Public Property IDReseni As Integer
        Public Property ZpusobReseni As String
        Public Property Stav As String
        Public Property StavID As Integer
        Public Property CisloDokladu As String
        Public Property CisloVydejky As String
        Public Property CisloDobropisu As String
        Public Property Poznamka As String
        Public Property PoznamkaPolozka As String
        Public Property IdentifA As String
        Public Property IdentifB As String
        Public Property IdentifC As String
        Public Property IDKontakt As Integer
        Public Property IDPrijemce As Integer
        Public Property CenaOdkup As Double
        Public Property Z As Boolean
    End Class
End Namespace
