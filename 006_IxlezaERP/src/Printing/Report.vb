' Reads print report data from the PRINT_Report table: a report's name and group by ID, and the
' reports in one group for a selection list. Each member builds and runs its own command without
' shared state. The single-value lookups log failures and return a fallback, while the group
' listing lets exceptions propagate.
Option Strict On
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ElvaLia.SQLClient
Namespace Printing
    Public Class Report

        Public Shared ReadOnly Property Name(ByVal ReportID As Integer) As String
            Get
                Try
                    Using cmd As New SQLCommand(" SELECT Nazev FROM PRINT_Report with (nolock) WHERE ID = " & CStr(ReportID))

                        ' Any exception from the query or from Trim is logged and reported as an
                        ' empty name.
                        Return cmd.ScalarString.Trim
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try


            End Get
        End Property
        Public Shared ReadOnly Property GroupID(ByVal ReportID As Integer) As Integer
            Get
                Using cmd As New SQLCommand
                    Try
                        cmd.CommandText = "SELECT ID_Skupina from PRINT_Report with (nolock) Where ID=" & CStr(ReportID)
                        ' The catch also returns -1, the same value passed here.
                        Return cmd.ScalarInt32(-1)
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using

            End Get

        End Property

        Public Shared Function ListOfPringGroup(ByVal PrintGroupID As Integer) As Generic.Dictionary(Of Integer, String)
            Dim result As New Generic.Dictionary(Of Integer, String)
            ' A -1 entry with the translated placeholder text is added before the report rows. A
            ' report row with ID -1 would make Add throw, because keys must be unique.
            result.Add(-1, Translator.TranslateObject("(nenastaveno)"))
            Using cmd As New SQLCommand

                Dim qry As New Query

                qry.Append(" SELECT      ID, Nazev ")
                qry.Append(" FROM	    PRINT_Report with (nolock) ")
                qry.Append("	WHERE       ID_Skupina = " & CStr(PrintGroupID) & " ")
                qry.Append(" ORDER BY	SortIndex, Nazev ")

                cmd.CommandText = qry.Text
                ' Each row adds its ID and name. A group with no rows leaves only the placeholder.
                Do While cmd.Read
                    result.Add(cmd.ReadInt32("ID"), cmd.ReadString("Nazev"))
                Loop
            End Using

            Return result
        End Function
    End Class
End Namespace
