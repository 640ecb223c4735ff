' Holds one postal and contact address as mutable properties: every string starts empty, Country
' and Language start at BG and bg, and IsValid starts False, so nothing is treated as valid until
' set.
Imports Ixleza.ElvaLia.Culture

Namespace Company
    ''' <summary>
    ''' Пощенски адрес - Postal address
    ''' </summary>
    Public Class Address
        ''' <summary>
        ''' ReadOnly, so only a constructor can assign it; -1 is what the parameterless constructor
        ''' leaves.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1

#Region "Properties"
        Public Property AddressName As String = ""
        Public Property Street As String = ""
        Public Property Street2 As String = ""
        Public Property City As String = ""
        Public Property District As String = ""
        Public Property Region As String = ""
        Public Property PostalCode As String = ""
        Public Property Country As Countries = Countries.BG
        Public Property DefaultLanguage As Languages = Languages.bg
        Public Property Phone As String = ""
        Public Property Mobil As String = ""
        Public Property Email As String = ""
        Public Property Web As String = ""
        Public Property Note As String = ""
        Public Property Coordinates As String = ""
        Public Property IsValid As Boolean = False
#End Region

        Public Sub New()
            ID = -1
        End Sub

        ''' <summary>
        ''' The ID is stored as given with no range check, so New(-1) gives the same result as
        ''' New().
        ''' </summary>
        Public Sub New(ID As Integer)
            Me.ID = ID
        End Sub
    End Class
End Namespace
