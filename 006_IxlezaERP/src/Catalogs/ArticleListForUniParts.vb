' Parameters for listing articles in one folder, with names unified by folder unless that is
' turned off.
Imports System.Text.Json.Serialization
Imports Ixleza.ElvaLia.Culture

Namespace Catalogs

	Public Class ArticleListForUniParts
		Inherits CombinedArticleListParamsBase

		''' <summary>
		''' The -1 default only remains if -1 is passed, since the constructor always sets it.
		''' </summary>
		Public Property IDFolder As Integer = -1

		Public Property UnifyNameByFolder As Boolean = True

		Public Sub New(Lang As Languages, IDFolder As Integer, IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.IDFolder = IDFolder
		End Sub
	End Class

End Namespace
