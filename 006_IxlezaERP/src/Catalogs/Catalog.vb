Namespace Catalogs
''' <summary>
''' Declares a public class in the Catalogs namespace with no members or behavior.
''' </summary>
Public Class Catalog

End Class
End Namespace
