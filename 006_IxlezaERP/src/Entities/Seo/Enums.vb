' Declares a three-way change direction and the three parts of a text.
Namespace Entities.Seo

    Public Enum SeoModification

        Ok
        Decrease
        Increase

    End Enum

    Public Enum SeoTextPart

        Prefix
        Root
        Sufix

    End Enum

End Namespace
