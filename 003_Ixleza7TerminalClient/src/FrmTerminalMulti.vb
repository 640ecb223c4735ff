' Builds the main terminal window in one of two layouts, picked on load from iVzhled: a welcome
' MDI child sharing the toolbar manager, or the connections panel with its splitter. Panel mouse
' handlers let the borderless area maximize or drag the window. Closing saves the panel width and
' ends every listed external process. A toolbar click dispatches on the tool's key.
Imports Core.General.Log
Imports Core.Connections

Partial Public Class frmTerminalMulti

    Enum Vzhled
        Vzhled1 = 1
        Vzhled2 = 2

    End Enum

    ''' <summary>
    ''' Must be set before the form loads; a value that matches neither case sets up no layout.
    ''' </summary>
    Friend iVzhled As Vzhled
    Dim frmHome As frmWelcome


    Private Sub frmTerminalMulti_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Select Case iVzhled
            Case Vzhled.Vzhled1
                CtlConnections1.Visible = False
                IFormSplitter1.Visible = False
                frmHome = New frmWelcome(Me, UltraToolbarsManager1)
                frmHome.MdiParent = Me
                frmHome.Show()

            Case Vzhled.Vzhled2
                CtlConnections1.Visible = True
                IFormSplitter1.Visible = True
                CtlConnections1.InitControl(Me)
        End Select

    End Sub


    Private Sub Panel1_DoubleClick(sender As Object, e As EventArgs)


        ' A minimized window matches neither branch and stays unchanged.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        ElseIf Me.WindowState = FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub

    Private Sub Panel1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If (e.Button = MouseButtons.Left) Then
            ' Capture is released so the synthesized non-client button-down (caption hit) lets the
            ' default window procedure drag the form.
            Me.Capture = False
            If (e.Clicks = 2) Then
                If (Me.WindowState = FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Normal
                ElseIf (Me.WindowState = FormWindowState.Normal) Then
                    Me.WindowState = FormWindowState.Maximized
                End If
            Else
                Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(2), IntPtr.Zero)
                Me.DefWndProc(msg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The panel width is saved in both layouts, even when the panel is hidden.
    ''' </summary>
    Private Sub frmTerminalMulti_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        CtlConnections1.SavePanelWidth()
        Try
            For Each proc As Process In GlobalSettings.ExternalProcesses
                ' Kill failures are swallowed per process so Close still runs, and the outer catch
                ' keeps a failure from blocking the close.
                Try
                    proc.Kill()
                Catch ex As Exception

                End Try
                proc.Close()
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        ' Keys without a case are ignored.
        Select Case e.Tool.Key
            Case "AnyDesk"
                AnyDesk.Run()
        End Select
    End Sub

    Private Sub CtlConnections1_Load(sender As Object, e As EventArgs) Handles CtlConnections1.Load

    End Sub

    Private Sub frmTerminalMulti_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    End Sub
End Class
