' Wraps a bonus total and the used amount, deriving the remainder on demand.
Namespace Entities
    Public Class BonusPoints

        Property Total As Double
        Property Used As Double

        ReadOnly Property Available As Double
            Get
                ' Computed on each read and not clamped, so Total 100 with Used 130 gives -30.
                Return Total - Used
            End Get
        End Property

        Public Sub New(total As Double, used As Double)
            Me.Total = total
            Me.Used = used
        End Sub
    End Class
End Namespace
