' Holds an email's attachment paths; each item takes its file name from its path, and the list
' joins all paths for Send.
Imports System.Collections.Generic

Namespace Communication.Email
Public Class AttachmentList
    Inherits List(Of Ixleza.ElvaLia.Communication.Email.AttachmentItem)
    Public ReadOnly Property ComaSeparatedPaths() As String
        Get
            ' Paths are joined with ';': C:\a.txt and C:\b.pdf give "C:\a.txt;C:\b.pdf", and an
            ' empty list gives "".
            Dim a As String = ""

            For Each Item As AttachmentItem In Me
                If a.Length = 0 Then
                    a &= Item.FileFullPath
                Else
                    a &= ";" & Item.FileFullPath
                End If

            Next

            Return a
        End Get
    End Property

End Class

Public Class AttachmentItem
    Public ReadOnly Property FileName() As String = ""
    Public ReadOnly Property FileFullPath() As String = ""
    Public Sub New(FullPath As String)
        Me._FileFullPath = FullPath
        ' Without a backslash, LastIndexOf gives -1, so the whole path becomes the name.
        Me._FileName = FullPath.Substring(FullPath.LastIndexOf("\") + 1)
    End Sub
End Class
End Namespace
