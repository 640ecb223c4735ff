' Holds a list of links, each tagged with one of the fixed link types and holding a URL; Items
' starts empty and ready for adding.
Namespace Entities
    ''' <summary>
    ''' Seznam všech sociálních sítí a odkazu
    ''' </summary>
    Public Class SocialLinks

        Public Property Items As List(Of SocialLinkItem) = New List(Of SocialLinkItem)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Typy odkazů
        ''' </summary>
        Public Enum Types
            ''' <summary>
            ''' Values are explicit from 1 to 7, so no member is 0.
            ''' </summary>
            Facebook = 1
            Twitter = 2
            Youtube = 3
            Instagram = 4
            GooglePlus = 5
            GoPay = 6
            Opineo = 7
        End Enum
    End Class

    Public Class SocialLinkItem
        Public Property Type As SocialLinks.Types
        Public Property URL As String

        Sub New(type As SocialLinks.Types, url As String)
            Me.Type = type
            Me.URL = url
        End Sub
    End Class
End Namespace
