' Abstract item type that adds an ID, owning-document ID and internal code to the generic
' amount-based document item, exposing them through IDocumentItem; the type converter lets
' property grids expand it.
Imports System.ComponentModel
Imports Ixleza.ERP.Documents
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents

Namespace Documents
''' <summary>
''' Obsahuje slouèená data z pozic dokumentù, slouží pro tisk
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class DocumentItem
    Inherits ElvaLia.Documents.DocumentItem(Of DocumentItemAmount)
    Implements IDocumentItem


#Region "Variables"
    Public Property ID As Integer = -1 Implements IDocumentItem.ID
    ''' <summary>
    ''' Stays -1 until a caller assigns the owning document.
    ''' </summary>
    Public Property IDDocument As Integer = -1 Implements IDocumentItem.IDDocument
    Public Property CodeInternal As String = "" Implements IDocumentItem.CodeInternal
#End Region

    ''' <summary>
    ''' Every item must be created with its ID, which replaces the -1 default.
    ''' </summary>
    Public Sub New(ID As Integer)
        Me.ID = ID
    End Sub

End Class

End Namespace
