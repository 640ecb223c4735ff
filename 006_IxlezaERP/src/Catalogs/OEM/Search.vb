' Searches the CROSS_Oem table for OEM numbers matching a phrase and collects the matching row IDs
' as SearchItem entries in this list, keyed by ID. Params carries the phrase, the match position
' and an optional row cap; ProcessInternal turns the phrase into a LIKE pattern, runs one query,
' and adds one item per returned row.
Imports System.Collections.Concurrent
Imports System.Reflection
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.OEM
Public Class Search
    Inherits ElvaLia.General.ParallelList(Of Integer, SearchItem)

    Private _Options As New Params
    Public ReadOnly Property Options() As Params
        Get
            Return _Options
        End Get
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Replaces the default options wholesale, so a caller passing Nothing leaves Options as
    ''' Nothing and ProcessInternal then fails and logs.
    ''' </summary>
    Public Sub New(p As Params)
        _Options = p
    End Sub

    Protected Overrides Sub ProcessInternal()
        Try
            ' Wildcards are added according to Method; PresnaHodnota and any unlisted value leave
            ' the phrase unchanged. Example: "AB1" with Kdekoli becomes "%AB1%".
            Dim pharse As String = Options.Phrase
            Select Case Options.Method
                Case TextSearchDirection.ZacatekPole
                    pharse = Options.Phrase + "%"
                Case TextSearchDirection.PresnaHodnota
                    pharse = Options.Phrase
                Case TextSearchDirection.KonecPole
                    pharse = "%" + Options.Phrase
                Case TextSearchDirection.Kdekoli
                    pharse = "%" + Options.Phrase + "%"
                Case Else
            End Select

            Using scmd As New SQLCommand
                Dim sql As New Query
                With sql
                    ' A RecordLimitation above zero adds a TOP clause; for example 50 gives
                    ' "SELECT TOP 50", while zero or a negative value returns all matches.
                    .Append("SELECT		" & If(Options.RecordLimitation > 0, "TOP " & Options.RecordLimitation, ""))
                    ' Rows with a null ID come back as -1, so such rows all share the key -1.
                    .Append("			isnull(CROSS_Oem.[ID], -1)            ID ")
                    .Append("FROM		CROSS_Oem with (nolock) ")
                    .Append("WHERE		CROSS_Oem.[OEM_Cislo] LIKE " & scmd.AddParameter("SearchPhrase", SqlDbType.NVarChar, pharse))
                    ' The EX1 column is compared against the phrase after ToCodePair, which also
                    ' transforms the wildcards already added.
                    .Append("			OR CROSS_Oem.[OEM_Cislo_EX1] LIKE " & scmd.AddParameter("SearchPhrase", SqlDbType.NVarChar, pharse.ToCodePair))
                    .Append("			OR CROSS_Oem.[OEM_Cislo] LIKE " & scmd.AddParameter("SearchPhrase", SqlDbType.NVarChar, pharse))
                    .Append("			OR CROSS_Oem.[OEM_Cislo_EX1] LIKE " & scmd.AddParameter("SearchPhrase", SqlDbType.NVarChar, pharse.ToCodePair))
                End With
                scmd.CommandText = sql.Text

                Do While scmd.Read
                    TryAdd(scmd.ReadInt32("ID"), New SearchItem(scmd.ReadInt32("ID")))
                Loop
            End Using

        Catch ex As Exception
            ' Errors are logged and swallowed, so items added before the failure stay in the list.
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults give an empty phrase with a trailing wildcard and no row cap, i.e. the pattern "%".
    ''' </summary>
    Public Class Params
        Public Property Phrase() As String = ""
        Public Property Method() As TextSearchDirection = TextSearchDirection.ZacatekPole
        Public Property RecordLimitation() As Integer = 0
    End Class

End Class
End Namespace
