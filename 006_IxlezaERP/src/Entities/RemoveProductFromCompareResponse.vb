' Carries two HTML fragments after a product is removed from the comparison, one for the button
' and one for the bar. It mirrors the add-to-compare response field for field.
Namespace Entities

    ''' <summary>
    ''' RemoveProductFromCompare response model
    ''' </summary>
    <Serializable>
    Public Class RemoveProductFromCompareResponse

#Region "Class interface"

        Public Property ButtonHTMLContent As String
        Public Property BarHTMLContent As String

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(buttonHTMLContent As String, barHTMLContent As String)

            Me.ButtonHTMLContent = buttonHTMLContent
            Me.BarHTMLContent = barHTMLContent

        End Sub

#End Region

    End Class

End Namespace
