' Defines a pattern marker, whose marker type is always Pattern and which carries template text.
Imports Ixleza.ERP.Culture
Namespace Notifier.Designer

    ''' <summary> Patterna </summary>
    Public Class MarkerPattern
        Inherits MarkerBase

#Region "Constructor"
        Public Sub New(SubjectType As SubjectTypes, MarkerInputType As MarkerInputTypes, MarkerID As MarkerIDs, Name As String, Text As String)
            MyBase.New(SubjectType, MarkerTypes.Pattern, MarkerInputType, MarkerID, Name)
            ' Text is set after the base constructor, which leaves it empty.
            Me.Text = Text
        End Sub
#End Region

    End Class

End Namespace
