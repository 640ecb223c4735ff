' Holds a document series type and one generated number. The filled constructor marks it Valid,
' while the empty one leaves Valid False, so callers can tell when a lookup failed.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Company
Imports Ixleza.ERP.Customers

Namespace Documents
    Public Class Serie

        Public Property Type As SeriesDocuments = SeriesDocuments._NA
        Public Property Number As String = ""
        ''' <summary>
        ''' Valid stays False unless the two-argument constructor ran.
        ''' </summary>
        Public Property Valid As Boolean = False


        Public Sub New(Type As SeriesDocuments, Cislo As String)
            Me.Type = Type
            Me.Number = Cislo
            Valid = True
        End Sub

        Public Sub New()
            Valid = False
        End Sub

    End Class
End Namespace
