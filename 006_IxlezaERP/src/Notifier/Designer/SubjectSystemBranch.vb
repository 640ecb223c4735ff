' Sets the system branch ID and company name constants, taking the name from the branch's
' headquarters address rather than from a query here.
Namespace Notifier.Designer
Public Class SubjectSystemBranch
	Inherits SubjectBase
#Region "Initialize"
	Public Sub New()
		MyBase.New(SubjectTypes.SystemBranch, GetType(MarkerIDsForSystemBranch))
	End Sub
	Public Sub New(SystemBranchID As Integer)
		MyBase.New(SubjectTypes.SystemBranch, GetType(MarkerIDsForSystemBranch))

		ReInit(SystemBranchID, -1, Nothing)
	End Sub
#End Region
#Region "Functionality"
	Public Overrides Sub LoadConstructElements()
	End Sub
	Public Overrides Sub FillConstantsBySubjectIDs(SubjectID As Integer, SubSubjectID As Integer)
		' Non-positive IDs return before any constant is set.
		If SubjectID <= 0 Then Return

		SetConstantText(MarkerIDs.SystemBranchID, SubjectID)
		SetConstantText(MarkerIDs.SystemBranchCompanyName, Company.Branch.HeadquartersAddress(SubjectID).Nazev)
	End Sub
	Public Overrides Function CompleteTextConstructElements(Text As String) As String
		Return Text
	End Function
#End Region
End Class
End Namespace
