''' <summary>
''' Empty public class with no members or behavior defined.
''' </summary>
Public Class Test

End Class
