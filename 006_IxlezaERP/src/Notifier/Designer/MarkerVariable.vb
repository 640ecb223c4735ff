' Defines a variable marker, whose marker type is always Variable.
Imports Ixleza.ERP.Culture

Namespace Notifier.Designer

    ''' <summary> Variable </summary>
    Public Class MarkerVariable
        Inherits MarkerBase

#Region "Constructor"
        Public Sub New(SubjectType As SubjectTypes, MarkerInputType As MarkerInputTypes, MarkerID As MarkerIDs, Name As String)
            ' Passes the caller's name through unchanged, unlike the constant marker, which
            ' translates its ID.
            MyBase.New(SubjectType, MarkerTypes.Variable, MarkerInputType, MarkerID, Name)
        End Sub
#End Region

    End Class


End Namespace
