' Holds one document attached to a target: an ID, number, DocType, IDMena and Castka. All are set
' once through the constructor and exposed read-only, so a PointDoc cannot change after creation.
Namespace Logistics
Public Class PointDoc
    Inherits Object
    ''' <summary>
    ''' These field defaults (-1, empty string, Vydejka, 0) are always overwritten by the only
    ''' constructor, so they never show through the properties.
    ''' </summary>
    Private _DocID As Integer = -1
    Private _DocNumber As String = ""
    Private _DocType As DocType = Logistics.DocType.Vydejka
    Private _IDMena As Integer = -1
    Private _Castka As Double = 0

    Public Sub New(ByVal nDocID As Integer, ByVal szDocNumber As String, ByVal nDocType As DocType, ByVal nIDMena As Integer, ByVal nCastka As Double)
        _DocID = nDocID
        _DocNumber = szDocNumber
        _DocType = nDocType
        _IDMena = nIDMena
        _Castka = nCastka
    End Sub

    Public ReadOnly Property DocID() As Integer
        Get
            Return _DocID
        End Get
    End Property

    Public ReadOnly Property DocNumber() As String
        Get
            Return _DocNumber
        End Get
    End Property

    Public ReadOnly Property DocType() As DocType
        Get
            Return _DocType
        End Get
    End Property

    Public ReadOnly Property IDMena() As Integer
        Get
            Return _IDMena
        End Get
    End Property

    Public ReadOnly Property Castka() As Double
        Get
            Return _Castka
        End Get
    End Property
End Class
End Namespace
