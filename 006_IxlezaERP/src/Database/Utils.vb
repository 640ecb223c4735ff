Option Strict On
Option Explicit On

Imports Ixleza.ElvaLia

Namespace Database

    ''' <summary>
    ''' Třída s pomocnými funkcemi pro práci s databází
    ''' </summary>
    Public Class Utils
        ''' <summary>
        ''' Joins the list's non-negative values, in order, into comma-separated text: {3, -1, 7}
        ''' gives "3,7". Only the first 5000 kept values are used, and an empty or all-negative list
        ''' gives an empty string.
        ''' </summary>
        Public Shared Function ListToSQL(l As Generic.List(Of Integer)) As String
            If l.Count = 0 Then Return ""
            Dim sql As String = ""


            For Each i As Integer In l.FindAll(Function(x As Integer) x > -1).Take(5000)
                If sql.Length = 0 Then
                    sql &= CStr(i)
                Else
                    sql &= "," & CStr(i)
                End If
            Next

            Return sql

        End Function

    End Class

End Namespace
