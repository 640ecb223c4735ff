' Attribute holding a format string and a symbol, both fixed at construction and exposed
' read-only.
Namespace Culture
Public Class ACurrency
    Inherits Attribute
    Public ReadOnly Property Format As String = ""
    Public ReadOnly Property Symbol As String = ""
    Public Sub New(Format As String, Symbol As String)
        _Format = Format
        _Symbol = Symbol
    End Sub
End Class
End Namespace
