' Result of an item check, holding the result for each item and the share of items found valid.
Namespace Catalogs.ItemChecking

Public NotInheritable Class Response

    Inherits Ixleza.Core.API.Response

    Public Property Items As New List(Of ResponseItem)

    Public ReadOnly Property SuccessRatio As Double
        Get
            Dim count As Integer = 0
            Dim countValid As Integer = 0
            For Each item As ResponseItem In Items
                count += 1
                If item.ResponseItem.Valid Then
                    countValid += 1
                End If
            Next
            ' An empty list returns 0 instead of dividing by zero; otherwise 3 valid items out of
            ' 4 give (100 / 4) * 3 = 75.
            If count > 0 Then
                Return (100 / count) * countValid
            Else
                Return 0
            End If
        End Get
    End Property

End Class

End Namespace
