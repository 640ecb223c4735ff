Namespace Prices
    ''' <summary>
    ''' VAT of a single price, the way older document code computes it line by line.
    ''' </summary>
    Public Module CoreOld
        Public Structure structure_DPH
            ''' <summary>
            ''' The VAT amount.
            ''' </summary>
            Public DPHCastka As Double
        End Structure

        ''' <summary>
        ''' VAT on a price without VAT at Sazba percent, not rounded: 100 at 21 gives 21.
        ''' </summary>
        Public Function NUMERIC_DPH_Vypocet(Cena As Double, Sazba As Integer) As structure_DPH
            Return New structure_DPH With {.DPHCastka = Cena * Sazba / 100}
        End Function
    End Module
End Namespace
