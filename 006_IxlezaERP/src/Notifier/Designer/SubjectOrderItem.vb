' Holds the constants of one order line. SubjectOrder fills it from a prepared row through
' FillConstantsByConstants, so its own ID-based loading, construct elements and block completion
' do nothing.
Namespace Notifier.Designer
Public Class SubjectOrderItem
	Inherits SubjectBase
#Region "Initialize"
	Public Sub New()
		MyBase.New(SubjectTypes.OrderItem, GetType(MarkerIDsForOrderItem))
	End Sub
#End Region
#Region "Functionality"
	Public Overrides Sub LoadConstructElements()
	End Sub
	Public Overrides Sub FillConstantsBySubjectIDs(SubjectID As Integer, SubSubjectID As Integer)
	End Sub
	Public Overrides Function CompleteTextConstructElements(Text As String) As String
		Return Text
	End Function
#End Region
End Class
End Namespace
