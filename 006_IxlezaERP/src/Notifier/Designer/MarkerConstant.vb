' Defines a constant notification marker, whose marker type is always Constant.
Imports Ixleza.ERP.Culture

Namespace Notifier.Designer

    ''' <summary> Konstanta </summary>
    Public Class MarkerConstant
        Inherits MarkerBase

#Region "Constructor"
        Public Sub New(SubjectType As SubjectTypes, MarkerInputType As MarkerInputTypes, MarkerID As MarkerIDs)
            ' No name is taken here, because the display name is the translated text of MarkerID.
            MyBase.New(SubjectType, MarkerTypes.Constant, MarkerInputType, MarkerID, Translation.Translator.EnumItem(MarkerID))
        End Sub
#End Region

    End Class

End Namespace
