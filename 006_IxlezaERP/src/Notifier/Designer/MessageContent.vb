' Holds one channel's notification template: the editable text and title, their last stored values
' for change tracking, and the versions filled in from subjects. ReInit loads values and marks
' them stored, Save edits them, Stored marks them saved, and IsStored compares the current values
' with the previous ones.
Imports System.Text.RegularExpressions

Namespace Notifier.Designer
    Public MustInherit Class MessageContent

        Protected Property Channel As NotificationChannels = NotificationChannels._notset

        Protected Property Enabled As Boolean = False

        Public Property Text As String = ""

        Public Property Title As String = ""

        Public Property PreviousText As String = ""

        Public Property PreviousTitle As String = ""

        ''' <summary>
        ''' Only ProcessText and ProcessTitle set these; neither changes the template Text or Title.
        ''' </summary>
        Public Property ProcessedText As String = ""

        Public Property ProcessedTitle As String = ""


        Public Sub New(Channel As NotificationChannels, Enabled As Boolean, Text As String, Title As String)
            Me.Channel = Channel
            Me.Enabled = Enabled
            Me.Text = Text
            Me.Title = Title
        End Sub

        ''' <summary>
        ''' Sets the current and previous values alike, so content just loaded from the database
        ''' reports IsStored as True.
        ''' </summary>
        Public Sub ReInit(Enabled As Boolean, Text As String, Title As String)
            Me.Enabled = Enabled
            Me.Text = Text
            Me.Title = Title
            Me.PreviousText = Text
            Me.PreviousTitle = Title
        End Sub

        Public Function IsStored() As Boolean
            Return Me.PreviousTitle = Me.Title And Me.PreviousText = Me.Text
        End Function

        Public Sub Stored()
            Me.PreviousText = Me.Text
            Me.PreviousTitle = Me.Title
        End Sub

        ''' <summary>
        ''' Changes only the current values, so IsStored stays False until Stored is called.
        ''' </summary>
        Public Sub Save(Text As String, Title As String)
            Me.Text = Text
            Me.Title = Title
        End Sub

        ''' <summary>
        ''' Each subject's CompleteText receives the previous subject's output, in the list's key
        ''' order. HTML is stripped only for SMS, Viber and WhatsApp; other channels keep it.
        ''' </summary>
        Public Sub ProcessText(ListOfSubjects As SortedList(Of SubjectTypes, SubjectBase))
            Dim _Text As String = Me.Text
            For Each S As SubjectBase In ListOfSubjects.Values
                _Text = S.CompleteText(_Text)
            Next

            If Me.Channel = NotificationChannels.SMS _
                Or Me.Channel = NotificationChannels.Viber _
                Or Me.Channel = NotificationChannels.WhatsApp Then _
                _Text = RemoveHTML(_Text)

            Me.ProcessedText = _Text
        End Sub
        Public Sub ProcessTitle(ListOfSubjects As SortedList(Of SubjectTypes, SubjectBase))
            Dim _Title As String = Me.Title
            For Each S As SubjectBase In ListOfSubjects.Values
                _Title = S.CompleteText(_Title)
            Next

            ' Titles are stripped of HTML for every channel.
            _Title = RemoveHTML(_Title)

            Me.ProcessedTitle = _Title
        End Sub

        Private Function RemoveHTML(Text As String) As String
            ' Line-break tags become CRLF before the regex deletes tags, so "<p>A</p><p>B</p>"
            ' gives A, CRLF, B, CRLF. Matching is case-sensitive, so "<BR>" is removed without a
            ' break. Only &nbsp; is decoded.
            Text = Text.Replace("&nbsp;", " ").Replace("<br>", vbCrLf).Replace("<br/>", vbCrLf).Replace("<br />", vbCrLf).Replace("</p>", vbCrLf)

            Dim RE As Regex = New Regex("<[^>]+>")
            Return RE.Replace(Text, String.Empty)
        End Function

        Public MustOverride Sub Send()

    End Class
End Namespace
