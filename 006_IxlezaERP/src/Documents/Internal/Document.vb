' Defines the concrete internal document, binding the generic document base to
' InternalDocumentAmount for its totals and InternalDocumentItem for its lines. The nested
' LoadParams and CreateParams carry no values, and CreateResult reports the ID of a created
' document.
Imports Ixleza.ERP.Documents.Printing
Imports Ixleza.ERP.Core
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports System.IO

Namespace Documents.Internal
    Public Class Document
        Inherits Ixleza.ERP.Documents.Document(Of Document, InternalDocumentAmount, InternalDocumentItem)
        Implements IInternalDocument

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
        ''' <summary>
        ''' Without an ID the base receives -1, the same value CreateResult holds until its ID is
        ''' set.
        ''' </summary>
        Sub New()
            MyBase.New(-1)
        End Sub

        Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub
#End Region



        Public Overrides ReadOnly Property PrintableForm As MemoryStream
            Get
                Throw New NotImplementedException()
            End Get
        End Property

    End Class
End Namespace
