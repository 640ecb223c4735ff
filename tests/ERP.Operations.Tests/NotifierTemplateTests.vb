Imports Ixleza.ERP.Notifier
Imports Ixleza.ERP.Notifier.Designer

' A notification template filled from its subject's markers, per channel.
Public Class NotifierTemplateTests

    ''' <summary>
    ''' Builds the subject list the Process calls take: one SystemBranch subject whose ID constant
    ''' is "7" and whose company name holds an ampersand.
    ''' </summary>
    Private Shared Function Subjects() As SortedList(Of SubjectTypes, SubjectBase)
        Dim s As New SubjectSystemBranch()
        s.FillConstantsByConstants(New SortedList(Of MarkerIDs, String) From {
            {MarkerIDs.SystemBranchID, "7"}, {MarkerIDs.SystemBranchCompanyName, "Ixleza & syn"}})
        Return New SortedList(Of SubjectTypes, SubjectBase) From {{SubjectTypes.SystemBranch, s}}
    End Function

    ''' <summary>
    ''' Each key is the placeholder text for one marker, of the form pinned at the end of the email
    ''' test.
    ''' </summary>
    Private Shared ReadOnly ID As String = MarkerBase.MakeKey(SubjectTypes.SystemBranch, MarkerTypes.Constant, MarkerIDs.SystemBranchID)
    Private Shared ReadOnly Name As String = MarkerBase.MakeKey(SubjectTypes.SystemBranch, MarkerTypes.Constant, MarkerIDs.SystemBranchCompanyName)

    <Fact>
    Public Sub SMSTextGetsMarkersAndLosesHTML()
        Dim sms As New MessageContentSMS(True, "<p>Středisko " & ID & "</p>Firma <b>" & Name & "</b><br>&nbsp;Děkujeme")
        sms.ProcessText(Subjects())
        ' Markers are filled; closing </p> and <br> become CRLF, <b> tags vanish, &nbsp; becomes a
        ' space, and the ampersand in the name stays plain.
        Assert.Equal("Středisko 7" & vbCrLf & "Firma Ixleza & syn" & vbCrLf & " Děkujeme", sms.ProcessedText)
    End Sub

    <Fact>
    Public Sub EmailKeepsHTMLInTextButNotInTitle()
        Dim mail As New ServiceEmail(True, "<p>Středisko " & ID & "</p>", "<b>" & Name & "</b>")
        Dim s = Subjects()
        mail.ProcessText(s)
        mail.ProcessTitle(s)
        ' Email text keeps its tags, while the title loses them.
        Assert.Equal("<p>Středisko 7</p>", mail.ProcessedText)
        Assert.Equal("Ixleza & syn", mail.ProcessedTitle)
        Assert.Equal("{SystemBranch.Constant.SystemBranchID}", ID)
    End Sub

    <Fact>
    Public Sub ConstantTextIsNotExpandedAgain()
        Dim s As New SubjectSystemBranch()
        s.FillConstantsByConstants(New SortedList(Of MarkerIDs, String) From {
            {MarkerIDs.SystemBranchID, "7"}, {MarkerIDs.SystemBranchCompanyName, "Firma " & ID}})
        ' A constant whose value holds a marker is inserted as it stands; the marker inside is not
        ' filled with "7".
        Assert.Equal("Firma " & ID, s.CompleteText(Name))
    End Sub

End Class
