' Keeps each account's blocked module names as one semicolon-joined string in
' Uzivatele_Ucty.BlockedModules. Every get or set converts between that string and a List(Of
' String). Reading drops empty entries and duplicates; writing joins entries in list order.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Users.Access
    Public Class Modules


        Public Shared Property BlockedModules(ByVal IDUcet As Integer) As List(Of String)
            Get
                Using B As New SQLCommand()
                    B.CommandText = $"SELECT BlockedModules from Uzivatele_Ucty where ID={IDUcet}"
                    Return ToList(B.ScalarString.Trim)
                End Using
            End Get
            Set(Value As List(Of String))
                Using B As New SQLCommand()
                    ' Single quotes are doubled so that the joined value stays inside the SQL
                    ' string literal.
                    B.CommandText = $"UPDATE Uzivatele_Ucty SET BlockedModules='{FromList(Value).Replace("'", "''")}' where ID={IDUcet}"
                    B.ExecuteNonQuery()
                End Using
            End Set
        End Property


        Protected Shared Function ToList(ByVal Modules As String) As List(Of String)
            Dim L As New List(Of String)
            If Modules.Trim.Length > 0 Then
                For Each A As String In Modules.NxSplit(";")
                    ' Empty pieces and repeats are dropped while first-seen order is kept, for
                    ' example "A;;B;A" becomes [A, B]. Entries are not trimmed individually.
                    If A.Length > 0 And Not L.Contains(A) Then
                        L.Add(A)
                    End If
                Next
            End If
            Return L
        End Function

        ''' <summary>
        ''' Joins entries without a leading separator, for example [A, B] becomes "A;B"; an empty
        ''' list gives an empty string.
        ''' </summary>
        Protected Shared Function FromList(ByVal modules As List(Of String)) As String
            Dim R = ""
            For Each s In modules
                If R.Length = 0 Then
                    R &= s
                Else
                    R &= ";" & s
                End If
            Next
            Return R
        End Function

    End Class
End Namespace
