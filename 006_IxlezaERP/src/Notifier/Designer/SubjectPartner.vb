' Loads a partner branch contact by ID and sets marker constants for the branch and for its
' central partner.
Namespace Notifier.Designer
Public Class SubjectPartner
	Inherits SubjectBase
#Region "Initialize"
	Public Sub New()
		MyBase.New(SubjectTypes.Partner, GetType(MarkerIDsForPartner))
	End Sub
	Public Sub New(PartnerID As Integer)
		MyBase.New(SubjectTypes.Partner, GetType(MarkerIDsForPartner))

		ReInit(PartnerID, -1, Nothing)
	End Sub
#End Region
#Region "Functionality"
	Public Overrides Sub LoadConstructElements()
	End Sub
	Public Overrides Sub FillConstantsBySubjectIDs(SubjectID As Integer, SubSubjectID As Integer)
		' Non-positive IDs leave all constants unset.
		If SubjectID <= 0 Then Return

		Try
			Using Comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
				' The central partner is found through ID_Centraly. When that matches no contact,
				' PartnerID and PartnerName fall back to the branch itself, e.g. branch 42 with no
				' central contact yields PartnerID 42.
				Comm.CommandText = "
	SELECT		PartnerBranch.ID										PartnerBranchID, 
				PartnerBranch.NazevFirmy								PartnerBranchName, 
				isnull(Partner.ID, PartnerBranch.ID)					PartnerID, 
				isnull(Partner.NazevFirmy, PartnerBranch.NazevFirmy)	PartnerName 
	FROM		SYSTEM_Kontakty		PartnerBranch	with (nolock) 
	LEFT JOIN	SYSTEM_Kontakty		Partner			with (nolock)	ON	Partner.ID = PartnerBranch.ID_Centraly 
	WHERE		PartnerBranch.ID = " & SubjectID & " 
	 "
				' With no row for the ID nothing is set; query errors are logged and leave the
				' constants as they were.
				If Comm.Read = True Then
					SetConstantText(MarkerIDs.PartnerID, Comm.Reader("PartnerID", -1).ToString.ToInt32)
					SetConstantText(MarkerIDs.PartnerName, Comm.Reader("PartnerName", "").ToString.Trim)

					SetConstantText(MarkerIDs.PartnerBranchID, Comm.Reader("PartnerBranchID", -1).ToString.ToInt32)
					SetConstantText(MarkerIDs.PartnerBranchName, Comm.Reader("PartnerBranchName", "").ToString.Trim)
				End If
			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub
	Public Overrides Function CompleteTextConstructElements(Text As String) As String
		Return Text
	End Function
#End Region
End Class
End Namespace
