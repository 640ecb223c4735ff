' Lists CMS page kinds numbered 1 through 11, with FreeArticle set apart at 99.
Namespace Ecommerce.CMS
    Public Enum CmsPageCategory
        HomePage = 1
        AboutUs
        Contacts
        News
        Infos
        Products
        Partners
        Services
        Support
        Downloads
        Career
        FreeArticle = 99
    End Enum
End Namespace
