' Defines the offsetting document on the generic document base, paired with OffsettingAmount and
' OffsettingItem, with the same empty parameter classes, -1 starting ID and ID-passing
' constructors as the other internal documents. It also adds a shared lookup of a document's issue
' date that reads the database directly.
Imports Ixleza.ERP.Documents.Printing
Imports Ixleza.ERP.Core
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports System.IO

Namespace Documents.Internal
    Public Class Offsetting
        Inherits Document(Of Offsetting, OffsettingAmount, OffsettingItem)
        Implements IOffsetting
        Public Class LoadParams
            Sub New()
            End Sub
        End Class

        Public Class CreateParams
            Sub New()

            End Sub
        End Class
        Public Class CreateResult
            Public Sub New()
                ID = -1
            End Sub
            Public Property ID As Integer

        End Class

#Region "Constructors"
        Sub New()
            MyBase.New(-1)
        End Sub

        Sub New(ID As Integer)
            MyBase.New(ID)

        End Sub
#End Region
        ''' <summary>
        ''' Shared and keyed by ID, so no loaded instance is needed; it reads the Datum column of
        ''' the DOKLADY row under nolock, so the read does not wait on locks held by writers.
        ''' </summary>
        Public Overloads Shared ReadOnly Property DateIssued(ID As Integer) As Date
            Get
                Using c As New SQLCommand()
                    c.CommandText = "SELECT Datum FROM DOKLADY with (nolock) WHERE ID=" & ID
                    Return c.ScalarDate(Nothing)
                End Using
            End Get
        End Property

        Public Overrides ReadOnly Property PrintableForm As MemoryStream
            Get
                Throw New NotImplementedException()
            End Get
        End Property
    End Class


End Namespace
