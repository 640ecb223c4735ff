' Static entry point that forwards document-info requests to the IUI implementation injected into
' UIBase, and throws when nothing has been injected.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Data

Namespace Notifier
Public Class UI
    Inherits UIBase(Of IUI)

    Public Shared Sub ShowDocumentInfo(IDDocument As Integer, DocumentType As NotifiedDocument)
        If UIBase(Of IUI).UI IsNot Nothing Then
            UIBase(Of IUI).UI.ShowDocumentInfo(IDDocument, DocumentType)
        Else
            Throw New Exception("UI not injected.")
        End If
    End Sub
End Class
End Namespace
