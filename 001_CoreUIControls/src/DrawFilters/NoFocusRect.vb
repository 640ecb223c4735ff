Namespace DrawFilters
    ''' <summary>
    ''' Draw filter that leaves out the dotted focus rectangle of a control; everything else is
    ''' drawn as usual.
    ''' </summary>
    Public Class NoFocusRect
        Implements Infragistics.Win.IUIElementDrawFilter

        Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
            Return Infragistics.Win.DrawPhase.BeforeDrawFocus
        End Function

        ''' <summary>True skips the focus rectangle.</summary>
        Public Function DrawElement(drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
            Return drawPhase = Infragistics.Win.DrawPhase.BeforeDrawFocus
        End Function
    End Class
End Namespace
