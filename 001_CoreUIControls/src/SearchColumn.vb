' Describes one registered search column: its SQL key, caption, active flag and keys derived from
' it.
Partial Public Class IFormMainBarToolbox
    Friend Class SearchColumn

        Public Property Key As String = ""

        Public ReadOnly Property KeyNormalized As String
            Get
                ' Removes spaces, splits accented letters into base letter plus mark, then keeps
                ' only ASCII letters and digits, e.g. "Unit Price (net)" becomes "UnitPricenet";
                ' stored settings match on this.
                If Trim(Key).Length > 0 Then
                    Dim tmpKey As String = Replace(Key, " ", "")
                    tmpKey = System.Text.RegularExpressions.Regex.Replace(tmpKey.ToString().Normalize(System.Text.NormalizationForm.FormD), "[^A-Za-z 0-9]*", String.Empty).Trim()
                    Return tmpKey
                Else
                    Return ""
                End If
            End Get
        End Property

        Public Property Text As String = ""

        Public Property Active As Boolean = True

        Public ReadOnly Property ToolKey As String
            Get
                Return "SCOL_" & Key
            End Get
        End Property

    End Class

End Class
