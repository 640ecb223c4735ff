' Custom draw filter installed by the date editor that changes how its drop-down button is drawn.
' GetPhasesToFilter requests two phases for the calendar drop-down button element and
' AfterDrawBorders for every other element. DrawElement then answers per phase.
Imports Infragistics.Win

Public Class IDateEditorDrawFilter
    Implements IUIElementDrawFilter
    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.CalendarDropDownButtonUIElement Then
            Return DrawPhase.AfterDrawChildElements Or DrawPhase.BeforeDrawBorders
        Else
            Return DrawPhase.AfterDrawBorders
        End If
    End Function

    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        Try
            Select Case drawPhase
                Case DrawPhase.AfterDrawElement
                    Return False
                Case DrawPhase.AfterDrawTheme
                    Return False
                Case DrawPhase.BeforeDrawElement
                Case DrawPhase.AfterDrawChildElements
                    If TypeOf drawParams.Element Is ButtonUIElement Then
                        Return True
                    Else
                        Return False
                    End If
                ' Returning True here tells the control the borders are already drawn, so the
                ' default border of the drop-down button is skipped.
                Case DrawPhase.BeforeDrawBorders
                    Return True
                Case Else

            End Select

        Catch ex As Exception

        End Try
        ' Reached by the empty BeforeDrawElement case, the Case Else phases such as
        ' AfterDrawBorders, and any exception.
        Return True
    End Function
End Class
