' Holds one VAT rate and a country model's list of rates. VATRateInfo fixes its ID, name, value
' and a combined display text at construction, and VATRateListInfo finds rates by numeric ID with
' a linear search.
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Config

Namespace Accounting

    Public Class VATRateInfo

        Public ReadOnly Property ID As VATRateTypes = VATRateTypes._notset
        Public ReadOnly Property Type As String
            Get
                Return ID.ToString()
            End Get
        End Property
        Public ReadOnly Property Name As String = ""
        Public ReadOnly Property NameWithValue As String = ""
        Public ReadOnly Property Value As Decimal = 0

        Sub New(ByVal ID As VATRateTypes, ByVal Name As String, ByVal Value As Decimal)
            Me.ID = ID
            Me.Name = Name
            ' The value is formatted to one decimal in the current culture; for example, Value 21
            ' with Name Basic gives "21.0% ... Basic" where the period is the decimal separator.
            Me.NameWithValue = Value.ToString("#0.0") & "% ... " & Name
            Me.Value = Value
        End Sub
    End Class

    Public Class VATRateListInfo

        Public ReadOnly CountryModel As CountryModels = -1

        Public ReadOnly Property Rates As List(Of VATRateInfo) = New List(Of VATRateInfo)

        Default Public ReadOnly Property Item(ByVal RateID As Integer) As VATRateInfo
            Get
                For Each itm In Rates
                    If CInt(itm.ID) = RateID Then Return itm
                Next
                ' A missing ID returns a new placeholder with _notset, the translated not-set text
                ' and value 0, rather than Nothing.
                Return New VATRateInfo(VATRateTypes._notset, Global.Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(nenastaveno)"), 0)
            End Get
        End Property

        Sub New(ByVal CountryModel As CountryModels, ByVal Rates As List(Of VATRateInfo))
            Me.CountryModel = CountryModel
            Me.Rates = Rates
        End Sub

    End Class

End Namespace
