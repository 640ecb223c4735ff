''' <summary>
''' Declares a class that has no members or behavior of its own here.
''' </summary>
Public Class IFormConfigure

End Class
