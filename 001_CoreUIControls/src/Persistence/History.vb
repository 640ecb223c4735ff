Imports Core.UI.Controls.Persistence
Imports System.Web.Script.Serialization
Imports Ixleza.ERP
Imports Ixleza.ElvaLia.SQLClient

Namespace Persistence

    ''' <summary>
    ''' История крит (в FORM) (в таблице GLOBAL_SearchFieldHistory)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SearchHistory

        ''' <summary>
        ''' Returns the current user's saved search texts for this component, highest ID first. The
        ''' list is empty when the server is offline, and errors are logged, never thrown.
        ''' </summary>
        Public Shared Function HistoryLoad(ByVal Control As Core.UI.Controls.IFormMainBarToolbox) As List(Of IFormMainBarSearchHistoryItem)
            Dim Result As New List(Of IFormMainBarSearchHistoryItem)
            Try
                If SQLServer.OnLine Then
                    ' The path is upper-cased here and in every save and load in this namespace,
                    ' so rows match whatever the case of the path.
                    Dim ComponentPath = Control.IxlezaLocation.Path.ToUpper
                    Using cmd As New SQLCommand
                        ' Single quotes in the path are doubled so it fits inside the SQL string
                        ' literal. The user ID comes from the session.
                        cmd.CommandText =
                                " SELECT  ID, SearchText, DateOfSearch FROM GLOBAL_SearchFieldHistory with (nolock) " +
                                " WHERE ComponentPath='" + Replace(ComponentPath, "'", "''") + "' AND IDUser=" + CStr(Session.Info.User.ID) +
                                " ORDER BY ID Desc "
                        Do While cmd.Read
                            ' Each row returned becomes one history item carrying its ID, text and
                            ' search date.
                            Dim row As New IFormMainBarSearchHistoryItem(cmd.Reader("ID"), cmd.Reader("SearchText"), cmd.Reader("DateOfSearch"))
                            Result.Add(row)
                        Loop
                    End Using
                End If
            Catch ex As Exception
                ' The exception is swallowed. Items added before the failure stay in the returned
                ' list.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Returns at once. The constructor of HistoryAsyncSaver starts the database write on its
        ''' own thread, and the local variable just receives the object.
        ''' </summary>
        Public Shared Sub HistorySave(ByVal Control As Core.UI.Controls.IFormMainBarToolbox, ByVal Text As String)
            Dim AsyncSaver = New HistoryAsyncSaver(Control.IxlezaLocation.Path.ToUpper, Text)
        End Sub

        ''' <summary>
        ''' Captures the upper-cased path and the search text, then saves them on a new thread.
        ''' Nothing waits for the save or reports its result.
        ''' </summary>
        Private Class HistoryAsyncSaver
            Private Control As String
            Private Text As String

            Public Sub New(ByVal Control As String, ByVal Text As String)
                Me.Control = Control
                Me.Text = Text
                ' A new thread is made per save. Threads are foreground by default, so the process
                ' waits for a running save before exiting. Two quick saves may finish in either
                ' order.
                Dim thrSave As New Threading.Thread(AddressOf Save)
                thrSave.Start()
            End Sub

            ''' <summary>
            ''' The batch first deletes any row with the same text for this user and component, then
            ''' inserts it again. A repeated search is kept once, with the latest date.
            ''' </summary>
            Private Sub Save()
                Try
                    If SQLServer.OnLine Then
                        Using cmd As New SQLCommand
                            Dim SQL = ""
                            ' Matches the exact search text, quotes doubled as in the insert, so
                            ' the delete finds the row the insert below wrote earlier.
                            SQL += vbNewLine + " DELETE GLOBAL_SearchFieldHistory WHERE ComponentPath='" + Replace(Control, "'", "''") + "' AND IDUser=" + CStr(Session.Info.User.ID) + " and SearchText ='" + Replace(Text, "'", "''") + "' "
                            SQL += vbNewLine + " INSERT INTO [dbo].[GLOBAL_SearchFieldHistory] "
                            SQL += vbNewLine + "            ([ComponentPath] "
                            SQL += vbNewLine + "            ,[IDUser] "
                            SQL += vbNewLine + "            ,[SearchText] "
                            SQL += vbNewLine + "            ,[DateOfSearch]) "
                            ' INSERT ... SELECT of literal values adds exactly one row.
                            SQL += vbNewLine + " SELECT" + vbTab + "  '" + Replace(Control, "'", "''") + "', "
                            SQL += vbNewLine + "            " + CStr(Session.Info.User.ID) + ", "
                            SQL += vbNewLine + "            '" + Replace(Text, "'", "''") + "', "
                            ' The date comes from the database server clock, not the client.
                            SQL += vbNewLine + "            GetDate()  "
                            cmd.CommandText = SQL
                            cmd.ExecuteNonQuery(SQLCommand.exCommandType.NoAnswer)
                        End Using
                    End If
                Catch ex As Exception
                    ' Failures are only logged, so the caller never learns that a save was lost.
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Sub


        End Class
    End Class

    ''' <summary>
    ''' Свойства поисковой строки (текущее отображение) в таблице GLOBAL_SearchFieldConfiguration
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FormHeaderTools
        ''' <summary>
        ''' Always returns a configuration object. IsValid is set and XML is filled only when a row
        ''' exists for this user and component. Otherwise the object keeps its constructed defaults,
        ''' as it also does offline or on error.
        ''' </summary>
        Public Shared Function ConfigurationLoad(ByVal Control As IFormMainBarToolbox) As IFormMainBarSearchConfiguration

            Dim conf As New IFormMainBarSearchConfiguration
            Try
                If SQLServer.OnLine Then
                    Dim ComponentPath = Control.IxlezaLocation.Path.ToUpper
                    Using cmd As New SQLCommand
                        cmd.CommandText =
                                " SELECT   XMLConfig FROM GLOBAL_SearchFieldConfiguration with (nolock) " + _
                                " WHERE ComponentPath='" + Replace(ComponentPath, "'", "''") + "' AND IDUser=" + CStr(Session.Info.User.ID) + _
                                "  "
                        ' Only the first matching row is read.
                        If cmd.Read Then
                            conf.IsValid = True
                            conf.XML = cmd.Reader("XMLConfig")
                        End If
                    End Using
                End If
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return conf
        End Function

        ''' <summary>
        ''' A Nothing Config is saved as an empty string. The saver then only deletes, which clears
        ''' the stored configuration.
        ''' </summary>
        Public Shared Sub ConfigurationSave(ByVal Control As Core.UI.Controls.IFormMainBarToolbox, ByVal Config As IFormMainBarSearchConfiguration)
            If Config IsNot Nothing Then
                Dim saver = New ConfigurationAsyncSaver(Control.IxlezaLocation.Path.ToUpper, Config.XML)
            Else
                Dim saver = New ConfigurationAsyncSaver(Control.IxlezaLocation.Path.ToUpper, "")
            End If
        End Sub


    End Class

    ''' <summary>
    ''' Writes one search configuration on a separate thread started by the constructor. It follows
    ''' the same delete-then-insert pattern as the history saver.
    ''' </summary>
    Friend Class ConfigurationAsyncSaver
        Private Control As String
        Private XMLConfig As String

        Public Sub New(ByVal Control As String, ByVal XMLConfig As String)
            Me.Control = Control
            Me.XMLConfig = XMLConfig
            Dim thrSave As New Threading.Thread(AddressOf Save)
            thrSave.Start()
        End Sub

        Private Sub Save()
            Try
                If SQLServer.OnLine Then
                    Using cmd As New SQLCommand
                        ' The delete always runs first, so each save leaves at most one row for
                        ' this user and component.
                        Dim SQL = " DELETE GLOBAL_SearchFieldConfiguration WHERE ComponentPath='" + Replace(Control, "'", "''") + "' AND IDUser=" + CStr(Session.Info.User.ID) + " "
                        ' An empty XML string skips the insert, leaving the row deleted. If
                        ' XMLConfig is Nothing, Length throws, the catch logs it, and nothing is
                        ' deleted.
                        If XMLConfig.Length > 0 Then
                            SQL += vbNewLine + " INSERT INTO [dbo].[GLOBAL_SearchFieldConfiguration] "
                            SQL += vbNewLine + "            ([ComponentPath] "
                            SQL += vbNewLine + "            ,[IDUser] "
                            SQL += vbNewLine + "            ,[XMLConfig]) "
                            SQL += vbNewLine + " SELECT" + vbTab + "  '" + Replace(Control, "'", "''") + "', "
                            SQL += vbNewLine + "            " + CStr(Session.Info.User.ID) + ", "
                            SQL += vbNewLine + "            '" + Replace(XMLConfig, "'", "''") + "' "


                        End If
                        cmd.CommandText = SQL
                        cmd.ExecuteNonQuery(SQLCommand.exCommandType.NoAnswer)
                    End Using
                End If
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class

End Namespace
