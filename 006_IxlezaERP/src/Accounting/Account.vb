' Static helpers over the UCTO_Predkontace table: read the Cislo column of a row as an integer,
' delete a row by ID, and check whether any row carries a given AccountValue, synchronously or
' asynchronously. Value and Delete catch and log any exception and return 0 or False. Exists and
' ExistsAsync let exceptions reach the caller. Each member opens its own command, and the Using
' block disposes it.
Namespace Accounting

    Public Class Account
        Inherits Ixleza.ElvaLia.UIBase(Of IAccount)

        ''' <summary>
        ''' The conversion to int happens in SQL. A failed read also yields 0, so callers cannot
        ''' tell a failure from a stored 0.
        ''' </summary>
        Public Shared ReadOnly Property Value(ByVal ID As Integer) As Integer
            Get
                Try
                    Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                        mySqlCmd.CommandText = "SELECT convert(int,Cislo) FROM [UCTO_Predkontace] with (nolock) WHERE ID=" & ID

                        Return mySqlCmd.ScalarInt32
                    End Using
                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try

                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Returns True whenever the DELETE runs without throwing, whatever the affected count.
        ''' Returns False only after logging an exception.
        ''' </summary>
        Public Shared Function Delete(ByVal ID As Integer) As Boolean
            Try
                Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                    mySqlCmd.CommandText = "DELETE [UCTO_Predkontace] WHERE ID=" & ID

                    mySqlCmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)

                    Return True
                End Using
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Filters on AccountValue, not on ID as Value and Delete do. It answers True when one or
        ''' more rows match.
        ''' </summary>
        Public Shared Function Exists(ByVal Account As Integer) As Boolean
            Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                mySqlCmd.CommandText = "SELECT Count(ID) FROM [UCTO_Predkontace] with (nolock) WHERE AccountValue=" & Account

                If mySqlCmd.ScalarInt32 > 0 Then Return True
            End Using

            Return False
        End Function

        ''' <summary>
        ''' Asynchronous twin of Exists, with the same query and the same count test.
        ''' </summary>
        Public Shared Async Function ExistsAsync(ByVal Account As Integer) As Task(Of Boolean)
            Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                mySqlCmd.CommandText = "SELECT Count(ID) FROM [UCTO_Predkontace] with (nolock) WHERE AccountValue=" & Account

                Dim Result As Integer = Await mySqlCmd.ScalarInt32Async

                If Result > 0 Then Return True
            End Using

            Return False
        End Function
    End Class

End Namespace
