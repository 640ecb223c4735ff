' Carries one imported basket line between layers: the code, optional manufacturer, requested
' amount, minimum order amount and a result state.
Namespace Entities

    Public Class BasketImportItem

        'Predavame z webu do BL
        Public Enum States
            Success = 1
            Fail = 2
            ''' <summary>
            ''' The enum values start at 1, so an unset State of 0 matches no member.
            ''' </summary>
            MinimumOrderFail = 3
        End Enum

        Public Sub New(code As String, amount As Double, minimumOrderAmount As Double, state As States)
            Me.Code = code
            Me.Amount = amount
            Me.MinimumOrderAmount = minimumOrderAmount
            Me.State = state
        End Sub

        ''' <summary>
        ''' Only this overload sets Manufacturer; the other constructor leaves it Nothing.
        ''' </summary>
        Public Sub New(code As String, manufacturer As String, amount As Double, minimumOrderAmount As Double, state As States)
            Me.Code = code
            Me.Manufacturer = manufacturer
            Me.Amount = amount
            Me.MinimumOrderAmount = minimumOrderAmount
            Me.State = state
        End Sub

        Public Property Code As String
        Public Property Manufacturer As String
        Public Property Amount As Double
        Public Property MinimumOrderAmount As Double
        Public Property State As States

    End Class

End Namespace
