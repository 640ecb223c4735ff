' Picks a flag picture for a language by choosing the embedded flag resource bytes and decoding
' them into an Image; languages without a branch give Nothing.
Imports System.Drawing
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia

Namespace Culture
Public Class Language


    Inherits ElvaLia.Culture.Language

    ''' <summary>
    ''' Passes the language straight to the base class.
    ''' </summary>
    Public Sub New(Lang As Languages)
        MyBase.New(Lang)
    End Sub

    ''' <summary>
    ''' Resource names do not always equal the language code: cs uses cz, en uses us and sl uses si,
    ''' so a new language needs its own branch naming the right resource. The checks run in order
    ''' and stop at the first match.
    ''' </summary>
    Public Overloads Shared ReadOnly Property LanguageFlag(ByVal l As Languages) As Image
        Get

            Dim CImage() As Byte = Nothing


            If l = Languages.cs Then : CImage = My.Resources.Resources.cz
            ElseIf l = Languages.sk Then : CImage = My.Resources.Resources.sk
            ElseIf l = Languages.pl Then : CImage = My.Resources.Resources.pl
            ElseIf l = Languages.en Then : CImage = My.Resources.Resources.us
            ElseIf l = Languages.de Then : CImage = My.Resources.Resources.de
            ElseIf l = Languages.hu Then : CImage = My.Resources.Resources.hu
            ElseIf l = Languages.ar Then : CImage = My.Resources.Resources.ar
            ElseIf l = Languages.bg Then : CImage = My.Resources.Resources.bg
            ElseIf l = Languages.sl Then : CImage = My.Resources.Resources.si
            ElseIf l = Languages.sr Then : CImage = My.Resources.Resources.sr
            ElseIf l = Languages.fr Then : CImage = My.Resources.Resources.fr
            ElseIf l = Languages.ru Then : CImage = My.Resources.Resources.ru
            ElseIf l = Languages.lv Then : CImage = My.Resources.Resources.lv
            ElseIf l = Languages.lt Then : CImage = My.Resources.Resources.lt
            ElseIf l = Languages.hr Then : CImage = My.Resources.Resources.hr
            Else : CImage = Nothing
            End If
            ' Nothing for an unmapped language, so callers must handle a missing flag.
            If CImage Is Nothing Then Return Nothing

            ' A new Image is decoded on every access, and the caller owns it.
            ' The stream stays open for the image's lifetime, as the decoder may read from it later.
            Dim MS As New IO.MemoryStream(CImage)
            Return Image.FromStream(MS)
        End Get
    End Property


End Class
End Namespace
