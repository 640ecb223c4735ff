' Defines the common shape for extra subcustomer data attached to a document: a type tag plus
' load, store and delete operations keyed by document ID and document type. SubcustomerInfoEmpty
' is the no-data case, tagged _NA, and its three operations do nothing.
Imports Ixleza.ERP.Database

Namespace Documents.Orders.Customer.SubcustomerInfo

  Public MustInherit Class SubcustomerInfoBase

    Public Property [Type] As SubcustomerTypes = SubcustomerTypes._NA

    Public MustOverride Sub Load(DocumentID As Integer, DocumentType As TableEnum)
    Public MustOverride Sub [Store](DocumentID As Integer, DocumentType As TableEnum)
    Public MustOverride Sub Delete(DocumentID As Integer, DocumentType As TableEnum)


    Public Sub New(Type As SubcustomerTypes)
      Me.Type = Type
    End Sub

  End Class

  Public Class SubcustomerInfoEmpty
    Inherits SubcustomerInfoBase

    Public Sub New()
      MyBase.New(SubcustomerTypes._NA)
    End Sub

    Public Overrides Sub Load(DocumentID As Integer, DocumentType As TableEnum)
    End Sub
    Public Overrides Sub [Store](DocumentID As Integer, DocumentType As TableEnum)
    End Sub
    Public Overrides Sub Delete(DocumentID As Integer, DocumentType As TableEnum)
    End Sub
  End Class

End Namespace
