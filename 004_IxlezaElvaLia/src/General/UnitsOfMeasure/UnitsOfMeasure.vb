' Describes units of measure. A base record holds an ID and three text values, a main unit adds a
' multiple order quantity, and a further unit carries a conversion ratio plus a validity flag.
Namespace General.UnitsOfMeasure

    Public Class UnitOfMeasure

        Property ID As Integer = -1
        Property Val1 As String = "" 'Measure
        Property Val2 As String = "" 'Measure Text
        Property Val3 As String = "" 'Measure Short Text

    End Class

    Public Class MainUnit
        Inherits UnitOfMeasure
        Property MultipleOrderQuantity As Double = 1.0  ' MultipleOrderQty
    End Class

    Public Class UnitWithFactor
        Inherits UnitOfMeasure
        Property MultiplierFrom As Double = 1.0 'Numerator (Enumerator)
        Property MultiplierTo As Double = 1.0 'Denominator
        Public ReadOnly Property Factor As Double
            Get
                ' A zero MultiplierFrom yields 1 instead of dividing by zero. Otherwise, for
                ' example, MultiplierFrom 4 and MultiplierTo 1 give 0.25.
                If MultiplierFrom = 0 Then
                    Return 1
                Else
                    Return MultiplierTo / MultiplierFrom
                End If
            End Get
        End Property
        Property IsValid As Boolean = False
    End Class

End Namespace
