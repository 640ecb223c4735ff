' Carries two HTML fragments after a product is added to the comparison, one for the button and
' one for the bar. The constructor sets both from its arguments, and both properties stay writable
' afterwards.
Namespace Entities

    ''' <summary>
    ''' AddProductToCompare response model
    ''' </summary>
    <Serializable>
    Public Class AddProductToCompareResponse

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
