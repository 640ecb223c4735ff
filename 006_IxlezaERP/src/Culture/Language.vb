Imports System.Drawing
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia

Namespace Culture
Public Class Language


    Inherits ElvaLia.Culture.Language

    Public Sub New(Lang As Languages)
        MyBase.New(Lang)
    End Sub

    ''' <summary>
    ''' Returns Nothing for a language without a listed resource. English maps to the "us" resource.
    ''' </summary>
    Public Overloads Shared ReadOnly Property LanguageFlag(ByVal l As Languages) As Image
        Get

            Dim CImage() As Byte = Nothing


            If l = Languages.Czech Then : CImage = My.Resources.Resources.cz
            ElseIf l = Languages.Slovak Then : CImage = My.Resources.Resources.sk
            ElseIf l = Languages.Polish Then : CImage = My.Resources.Resources.pl
            ElseIf l = Languages.English Then : CImage = My.Resources.Resources.us
            ElseIf l = Languages.German Then : CImage = My.Resources.Resources.de
            ElseIf l = Languages.Hungarian Then : CImage = My.Resources.Resources.hu
            ElseIf l = Languages.Arabian Then : CImage = My.Resources.Resources.ar
            ElseIf l = Languages.Bulgarian Then : CImage = My.Resources.Resources.bg
            ElseIf l = Languages.Slovenian Then : CImage = My.Resources.Resources.si
            ElseIf l = Languages.Serbian Then : CImage = My.Resources.Resources.sr
            ElseIf l = Languages.French Then : CImage = My.Resources.Resources.fr
            ElseIf l = Languages.Russian Then : CImage = My.Resources.Resources.ru
            ElseIf l = Languages.Latvian Then : CImage = My.Resources.Resources.lv
            ElseIf l = Languages.Lithuian Then : CImage = My.Resources.Resources.lt
            ElseIf l = Languages.Croatian Then : CImage = My.Resources.Resources.hr
            Else : CImage = Nothing
            End If
            If CImage Is Nothing Then Return Nothing

            ' A new Image is decoded on every access, and the caller owns it.
            Using MS As New IO.MemoryStream(CImage)
                Return Image.FromStream(MS)
            End Using
        End Get
    End Property


End Class
End Namespace
