Imports Ixleza.ERP.Culture
Namespace Notifier.Designer

    ''' <summary> Značka pro šablony notifikací </summary>
    Public MustInherit Class MarkerBase
        Implements IDisposable

#Region "Property"
        ''' <summary> Typ subjektu </summary>
        Public ReadOnly Property SubjectType As SubjectTypes = SubjectTypes._NA

        ''' <summary> Typ značky </summary>
        Public ReadOnly Property MarkerType As MarkerTypes = MarkerTypes._NA

        ''' <summary> Vložný typ pole </summary>
        Public Property MarkerInputType As MarkerInputTypes = MarkerInputTypes._NA

        ''' <summary> Kod značky </summary>
        Public ReadOnly Property MarkerID As MarkerIDs = MarkerIDs._NA

        ''' <summary> Název </summary>
        Public Property Name As String = ""

        ''' <summary> Text </summary>
        Public Property Text As String = ""

        ''' <summary> Klíč </summary>
        Public ReadOnly Property Key As String
            Get
                ' The key uses only subject, marker type and marker ID. Markers that differ only
                ' in Name or Text share a key.
                Return MakeKey(Me.SubjectType, Me.MarkerType, Me.MarkerID)
            End Get
        End Property

#End Region

#Region "Constructor"
        ''' <summary>
        ''' MarkerInputType and Name are writable and go through their properties. The other values
        ''' are read-only and set through their backing fields.
        ''' </summary>
        Public Sub New(SubjectType As SubjectTypes, MarkerType As MarkerTypes, MarkerInputType As MarkerInputTypes, MarkerID As MarkerIDs, Name As String)
            Me._SubjectType = SubjectType
            Me._MarkerType = MarkerType
            Me.MarkerInputType = MarkerInputType
            Me._MarkerID = MarkerID
            Me.Name = Name
        End Sub
#End Region

#Region "Public function"
        Public Overrides Function ToString() As String
            ' The translated subject is shown in parentheses before Name, so markers from
            ' different subjects stay distinguishable in lists.
            Return "(" & Translation.Translator.EnumItem(Me.SubjectType) & ") " & Me.Name
        End Function

        ''' <summary> Sestaví klíč z vlastností značky </summary>
        ''' <param name="SubjectType"></param>
        ''' <param name="MarkerType"></param>
        ''' <param name="MarkerID"></param>
        ''' <returns></returns>
        Public Shared Function MakeKey(SubjectType As SubjectTypes, MarkerType As MarkerTypes, MarkerID As MarkerIDs) As String
            ' Both branches produce the same format. For example, (_NA, Constant, _NA) gives
            ' "{_NA.Constant._NA}".
            If MarkerType = MarkerTypes.Constant Then
                Return "{" & SubjectType.ToString & "." & MarkerType.ToString & "." & MarkerID.ToString & "}"
            Else
                Return "{" & SubjectType.ToString & "." & MarkerType.ToString & "." & MarkerID.ToString & "}"
            End If
        End Function

#End Region
#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ''' <summary>
        ''' There are no resources to release. Only the flag is set.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
        End Sub

#End Region

    End Class

End Namespace
