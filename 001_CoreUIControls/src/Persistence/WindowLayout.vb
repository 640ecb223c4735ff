Imports Ixleza.ERP
Imports Ixleza.ElvaLia.SQLClient

Namespace Persistence
    ''' <summary>
    ''' Keeps each user's window size, position and state per form key and per screen resolution in
    ''' GLOBAL_Configuration_Windows.
    ''' </summary>
    Public Class WindowLayout


#Region "CONFIGURATION"

        ''' <summary>
        ''' Writes into e only when a matching row exists. Otherwise, or offline, or on error, e
        ''' keeps whatever the caller put in it. Unlike save and reset, this method does not check
        ''' the user ID.
        ''' </summary>
        Public Shared Sub ConfigurationLoad(ByVal Key As String, ByVal Screen As Drawing.Size, ByRef e As IForm.IFormConfiguration)
            Try
                If SQLServer.OnLine Then
                    Using cmd As New SQLCommand
                        cmd.CommandText = " SELECT * FROM GLOBAL_Configuration_Windows with (nolock)" +
                                " WHERE "
                        ' Screen width and height are part of the key, so a layout saved at
                        ' 1920x1080 is kept apart from one at 1366x768.
                        cmd.CommandText +=
                                " FormKey='" + Replace(Key, "'", "''") + "' AND " +
                                " ScreenWidth=" + CStr(Screen.Width) + "  AND " +
                                " ScreenHeight=" + CStr(Screen.Height) + "  AND " +
                                " IDUser=" + CStr(Session.Info.User.ID) + "  "
                        ' Only the first matching row is used.
                        If cmd.Read Then
                            e.Size = New System.Drawing.Size(CInt(cmd.Reader("WindowWidth")), CInt(cmd.Reader("WindowHeight")))
                            e.Location = New System.Drawing.Point(CInt(cmd.Reader("WindowX")), CInt(cmd.Reader("WindowY")))
                            ' The state is stored as an integer and cast back here.
                            ' ConfigurationSave writes it with CInt, so the two stay in step.
                            e.State = CInt(cmd.Reader("WindowState"))
                        End If
                    End Using
                End If
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod, Key, True)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes this form's layouts for every screen size of the current user. Nothing happens
        ''' when the user ID is zero or below.
        ''' </summary>
        Public Shared Sub ConfigurationResetAll(ByVal Key As String)
            If Session.Info.User.ID > 0 Then
                Try
                    If SQLServer.OnLine Then
                        Using cmd As New SQLCommand
                            cmd.CommandText = "DELETE " +
                                    "    GLOBAL_Configuration_Windows " +
                                    "WHERE " +
                                    "     FormKey='" + Replace(Key, "'", "''") + "' AND " +
                                    "           IDUser=" + CStr(Session.Info.User.ID) + "  "
                            ' The DELETE runs through ExecuteScalar and its result is ignored.
                            cmd.ExecuteScalar(SQLCommand.exCommandType.NoAnswer)
                        End Using
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod, Key, True)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Like ConfigurationResetAll, but only the row for the given screen size is removed.
        ''' Layouts at other resolutions stay.
        ''' </summary>
        Public Shared Sub ConfigurationResetScreen(ByVal Key As String, ByVal Screen As Drawing.Size)
            If Session.Info.User.ID > 0 Then
                Try
                    If SQLServer.OnLine Then
                        Using cmd As New SQLCommand
                            cmd.CommandText = "DELETE " +
                                    "    GLOBAL_Configuration_Windows " +
                                    "WHERE " +
                                    "     FormKey='" + Replace(Key, "'", "''") + "' AND " +
                                    "           ScreenWidth=" + CStr(Screen.Width) + "  AND " +
                                    "           ScreenHeight=" + CStr(Screen.Height) + "  AND " +
                                    "           IDUser=" + CStr(Session.Info.User.ID) + "  "
                            cmd.ExecuteScalar(SQLCommand.exCommandType.NoAnswer)
                        End Using
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod, Key, True)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Upserts in one batch. IF NOT EXISTS on the same four-part key as the load inserts a new
        ''' row, otherwise the existing row is updated. e is passed ByRef but only read. A user ID
        ''' of zero or below saves nothing.
        ''' </summary>
        Public Shared Sub ConfigurationSave(ByVal Key As String, ByVal Screen As Drawing.Size, ByRef e As IForm.IFormConfiguration)
            If Session.Info.User.ID > 0 Then
                Try
                    If SQLServer.OnLine Then
                        Using cmd As New SQLCommand
                            ' The key values are quote-doubled or numeric. Screen and window
                            ' numbers are written with CStr of integers, so no separators enter
                            ' the SQL.
                            cmd.CommandText =
                                "IF Not EXISTS (SELECT * FROM GLOBAL_Configuration_Windows with (nolock)" +
                                "                WHERE " +
                                "  FormKey='" + Replace(Key, "'", "''") + "' AND " +
                                "                       ScreenWidth=" + CStr(Screen.Width) + "  AND " +
                                "                       ScreenHeight=" + CStr(Screen.Height) + "  AND " +
                                "                       IDUser=" + CStr(Session.Info.User.ID) + "" +
                                "                )  " +
                                "BEGIN" +
                                "    INSERT INTO GLOBAL_Configuration_Windows (IDUser, FormKey,ScreenWidth,ScreenHeight, WindowWidth, WindowHeight,WindowState,WindowX,WindowY )" +
                                "    SELECT " +
                            CStr(Session.Info.User.ID) + ",'" + Replace(Key, "'", "''") + "', " + CStr(Screen.Width) + ", " + CStr(Screen.Height) + ", " + CStr(e.Size.Width) + "," + CStr(e.Size.Height) + ", " + CStr(CInt(e.State)) +
                                "," + CStr(e.Location.X) + ", " + CStr(e.Location.Y) +
                                " END " +
                                "ELSE " +
                                "BEGIN" +
                                "    UPDATE " +
                                "    GLOBAL_Configuration_Windows" +
                                "    SET " +
                                "       WindowWidth=" + CStr(e.Size.Width) + ", " +
                                "              WindowHeight=" + CStr(e.Size.Height) + ", " +
                                "              WindowState=" + CStr(CInt(e.State)) + ", " +
                                "              WindowX=" + CStr(e.Location.X) + ", " +
                                "              WindowY=" + CStr(e.Location.Y) + "" +
                                "    WHERE " +
                                "     FormKey='" + Replace(Key, "'", "''") + "' AND " +
                                "              ScreenWidth=" + CStr(Screen.Width) + "  AND " +
                                "              ScreenHeight=" + CStr(Screen.Height) + "  AND " +
                                "              IDUser=" + CStr(Session.Info.User.ID) + " END "

                            ' The batch runs without reading a result. Any error is logged and
                            ' swallowed, so the caller cannot tell whether the layout was stored.
                            cmd.ExecuteNonQuery(SQLCommand.exCommandType.NoAnswer)
                        End Using
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End If
        End Sub

#End Region
    End Class
End Namespace
