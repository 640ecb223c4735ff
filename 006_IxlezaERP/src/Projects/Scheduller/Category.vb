' Reads category names from PROJECT_Items_Types, using SQLTranslator.TSQLDynamic to select the
' TypeName expression. CategoryName returns a single name and CategoryList returns all of them
' keyed by ID. Also declares an empty Scheduller.Project class.
Imports Ixleza.ElvaLia
Imports SQL = Ixleza.ElvaLia.SQLClient

Namespace Projects.Scheduller

    Public Class Categories

        Public Shared ReadOnly Property CategoryName(ID As Integer) As String
            Get
                ' -1 means no category. It returns a translated placeholder without querying the
                ' database.
                If ID = -1 Then
                    Return Culture.Translation.Translator.TranslateObject("(není nastaveno)")
                End If

                Dim RV As String

                Try
                    Using SC As New SQL.SQLCommand("SELECT " & Culture.Translation.SQLTranslator.TSQLDynamic("TypeName") & " as TypeName FROM  PROJECT_Items_Types with (nolock) WHERE  ID=" & ID)
                        RV = SC.ScalarString.Trim

                        Return RV
                    End Using

                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    ' On error, the result is the text "-1" instead of a name.
                    Return CStr(-1)
                End Try

            End Get
        End Property

        ''' <summary>
        ''' Runs the query anew on each access. After an error it returns the rows added so far,
        ''' which may be none.
        ''' </summary>
        Public Shared ReadOnly Property CategoryList As SortedList(Of Integer, String)
            Get

                Dim RV As SortedList(Of Integer, String) = New SortedList(Of Integer, String)

                Try
                    Using SC As New SQL.SQLCommand()

                        Dim SDR As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                        SC.CommandText = "SELECT ID, " & Culture.Translation.SQLTranslator.TSQLDynamic("TypeName") & " as TypeName FROM  PROJECT_Items_Types with (nolock) "

                        SDR = SC.ExecuteReader()

                        While SDR.Read()
                            ' A duplicate ID would make Add throw. The Catch would then return the
                            ' partial list.
                            RV.Add(CStr(SDR("ID").ToString).ToInt32, SDR("TypeName").ToString.Trim)
                        End While
                        SDR.Close()

                    End Using


                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try

                Return RV
            End Get
        End Property


    End Class


    Public Class Project

        Public Sub New()

        End Sub


    End Class

End Namespace
