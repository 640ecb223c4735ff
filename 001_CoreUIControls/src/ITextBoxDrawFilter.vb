' Sets up high-quality smoothing, ClearType grid-fitted text and compositing on the Graphics
' before the text elements of Infragistics controls are drawn, and suppresses the default focus
' drawing for elements that provide text. GetPhasesToFilter adjusts the Graphics and requests two
' phases, and DrawElement then returns True only in the focus phase for text providers.
Imports Infragistics.Shared
Imports Infragistics.Win
Imports System.Threading.Thread
Imports System.Drawing.Text

Public Class ITextBoxDrawFilter
    Implements Infragistics.Win.IUIElementDrawFilter

#Region "IUIElementDrawFilter"
    Public Function DrawElement(drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        ' Returning True in BeforeDrawFocus skips the default focus drawing; the AfterDrawElement
        ' call always returns False and changes nothing.
        If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawFocus And TypeOf drawParams.Element Is IUIElementTextProvider Then
            Return True
        End If
        Return False
    End Function

    Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        If TypeOf drawParams.Element Is TextUIElement Or TypeOf drawParams.Element Is EditorWithTextDisplayTextUIElement Then
            drawParams.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            drawParams.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            drawParams.Graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
        End If
        ' The AfterDrawElement and BeforeDrawFocus phases are requested, so DrawElement is called for no other
        ' phase.
        Return Infragistics.Win.DrawPhase.AfterDrawElement Or Infragistics.Win.DrawPhase.BeforeDrawFocus
    End Function

#End Region

End Class
