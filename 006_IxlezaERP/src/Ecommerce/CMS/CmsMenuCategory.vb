' Lists CMS menu placements, each with a Czech display label in its Description attribute.
Imports System.ComponentModel


Namespace Ecommerce.CMS
    Public Enum CmsMenuCategory
        ''' <summary>
        ''' _NA is -1, apart from the real placements, which count from 1 through 9.
        ''' </summary>
        <Description("(nevybráno)")> _NA = -1
        <Description("Hlavní menu")> MainMenu = 1
        <Description("Horní menu")> SubmenuTop
        <Description("Menu vlevo")> SubmenuLeft
        <Description("Menu vpravo")> SubmenuRight
        <Description("Dolní menu")> SubmenuBottom
        <Description("Blog")> Blog
        <Description("Úvodní stránka")> HomePage
        <Description("Vyskakovací okna")> PopUp
        <Description("Autoři")> Authors
    End Enum
End Namespace
