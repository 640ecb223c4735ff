' Address data holders. Address is a property-based type that designers can expand. Adresa is a
' flat set of public fields with its own naming. Text members in both default to empty strings
' rather than Nothing.
Imports System.ComponentModel
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data

Namespace Partners
''' <summary>
''' ExpandableObjectConverter lets property grids show Address as an expandable node with its own
''' properties.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class Address
    ''' <summary>
    ''' The ID can only be set by a constructor. The parameterless constructor leaves it at -1.
    ''' </summary>
    Public ReadOnly Property ID As Integer = -1
    Sub New()
        Me.ID = -1
    End Sub
    Sub New(ID As Integer)
        Me.ID = ID
    End Sub
    Public Property AddressName As String = ""
    Public Property Street As String = ""
    Public Property Street2 As String = ""
    Public Property City As String = ""
    Public Property District As String = ""
    Public Property Region As String = ""
    Public Property PostalCode As String = ""
    ''' <summary>
    ''' Defaults to Countries._notset until it is assigned.
    ''' </summary>
    Public Property Country As Countries = Countries._notset
    Public Property Phone As String = ""
    Public Property Mobil As String = ""
    Public Property Email As String = ""
    Public Property Web As String = ""
    Public Property Note As String = ""
    Public Property Coordinates As String = ""
    ''' <summary>
    ''' Starts False, and nothing in this class ever sets it.
    ''' </summary>
    Public Property IsValid As Boolean = False
End Class
''' <summary>
''' Holds its values as public fields with no type converter. The numeric AdrIDStat defaults to -1,
''' alongside the text fields AdrStat and AdrStatZkratka.
''' </summary>
Public Class Adresa
    Public Nazev As String = ""
    Public AdrUlice As String = ""
    Public AdrMesto As String = ""
    Public AdrPSC As String = ""
    Public AdrOkres As String = ""
    Public AdrKraj As String = ""
    Public AdrStat As String = ""
    Public AdrStatZkratka As String = ""
    Public AdrIDStat As Integer = -1
    Public AdrTelefon As String = ""
    Public AdrFax As String = ""
    Public AdrMobil As String = ""
    Public AdrEmail As String = ""
    Public AdrWww As String = ""
    Public ICO As String = ""
    Public DIC As String = ""
    Public DIC2 As String = ""
    Public PlatceDPH As Boolean = False
    Public SpisZnacka As String = ""
    Public SpisZnacka1 As String = ""
    Public SpisZnacka2 As String = ""
    Public SpisZnacka3 As String = ""
    Public SpisZnacka4 As String = ""
End Class
End Namespace
