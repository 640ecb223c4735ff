' Standard is 0, so an unset value reads as Standard.
Namespace Catalogs
Public Enum ArticleListPurpose
    Standard = 0
    Ecommerce = 1
    API = 2
End Enum
End Namespace
