' Supplies extension methods for color shading, for building translation locators from WinForms
' controls, and for calling JavaScript in a WebView2 control. The locator is built by three
' private helpers that use the same parent-chain walk. The walk stops at the nearest Form or
' UserControl, or at the topmost ancestor if none is found. A container that implements
' IUserControl and has a non-empty TranslationName is identified by that name instead of its Name.
' Any exception during a walk makes that helper return an empty string.
Imports System.Reflection
Imports Ixleza.ERP.Culture.Translation
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json

Public Module TypeExtensions

#Region "Cultures"

    ''' <summary>
    ''' Offsets each RGB channel by the same amount and clamps it to 0–255. The three-argument
    ''' FromArgb always produces an opaque color.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function Shade(ByVal Value As Color, Offset As Integer) As Color
        ' An offset of zero goes to the darkening branch, where Math.Abs(0) leaves every channel
        ' unchanged.
        If Offset > 0 Then
            ' Lightens. For example, R=250 with Offset 10 gives 260, which is clamped to 255.
            Return Color.FromArgb(If(Value.R + Offset > 255, 255, Value.R + Offset),
                  If(Value.G + Offset > 255, 255, Value.G + Offset),
                  If(Value.B + Offset > 255, 255, Value.B + Offset))
        Else
            ' Darkens. For example, R=10 with Offset -20 gives -10, which is clamped to 0.
            Return Color.FromArgb(If(Value.R - Math.Abs(Offset) < 0, 0, Value.R - Math.Abs(Offset)),
                  If(Value.G - Math.Abs(Offset) < 0, 0, Value.G - Math.Abs(Offset)),
                  If(Value.B - Math.Abs(Offset) < 0, 0, Value.B - Math.Abs(Offset)))
        End If
    End Function

    ''' <summary>
    ''' Erstellt einen neuen Objectlocator zu Übersetzung anhand der übergebenen Control Variable
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension>
    Public Function IxlezaLocation(ByVal Value As Control) As Ixleza.ERP.Culture.Translation.ObjectLocator
        ' Because Nothing is handled here, the helpers' own placeholder strings for Nothing are
        ' never returned through this method.
        If Value IsNot Nothing Then
            Return New Ixleza.ERP.Culture.Translation.ObjectLocator(GetAssemblyHolder(Value), GetFullPath(Value), GetOwner(Value))
        Else
            Return New Ixleza.ERP.Culture.Translation.ObjectLocator("", "", "")
        End If
    End Function

    ''' <summary>
    ''' Ermittelt das Formular oder die UserControl anhand der übergebenen Control Variable
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetOwner(ByRef Control As Control) As String
        If (Control Is Nothing) Then
            Return "OWNER_OF_NO_CONTROL_SPECIFIED"
        Else
            Dim ctr As Control = Control

            Try
                ' A control that is itself a Form or UserControl owns itself, so its own name is
                ' returned without walking parents.
                If TypeOf ctr Is Form Or TypeOf ctr Is UserControl Then

                    If TypeOf ctr Is Core.UI.Controls.IUserControl Then
                        If CType(ctr, Core.UI.Controls.IUserControl).TranslationName.Length > 0 Then
                            Return CType(ctr, Core.UI.Controls.IUserControl).TranslationName
                        Else
                            Return ctr.Name
                        End If
                    Else
                        Return ctr.Name
                    End If
                End If
                ' Climbs the Parent chain and returns at the first Form or UserControl ancestor.
                Do Until ctr.Parent Is Nothing ' Until control is a form
                    ctr = ctr.Parent
                    If TypeOf ctr Is Form Or TypeOf ctr Is UserControl Then

                        If TypeOf ctr Is Core.UI.Controls.IUserControl Then
                            If CType(ctr, Core.UI.Controls.IUserControl).TranslationName.Length > 0 Then
                                Return CType(ctr, Core.UI.Controls.IUserControl).TranslationName
                            Else
                                Return ctr.Name
                            End If
                        Else
                            Return ctr.Name
                        End If
                    End If
                Loop
                ' This is reached only when no ancestor is a Form or UserControl, so the topmost
                ' ancestor's name is used.
                Return ctr.Name
            Catch ex As Exception
                ' Any exception in the lookup yields an empty owner name instead of propagating.
                Return ""
            Finally
                ctr = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Gibt den Pfad zum Control in Strukturform durch Punkte getrennt zurück
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetFullPath(ByRef Control As Control) As String
        ' The path always has at most two segments: the container's name, then the original
        ' control's Name. Intermediate parents are skipped.
        If (Control Is Nothing) Then
            Return "PATH_OF_NO_CONTROL_SPECIFIED"
        Else
            Dim ctr As Control = Control
            Try
                ' A Form or UserControl passed in directly yields just its own name, with no dot.
                If TypeOf ctr Is Form Or TypeOf ctr Is UserControl Then

                    If TypeOf ctr Is Core.UI.Controls.IUserControl Then
                        If CType(ctr, Core.UI.Controls.IUserControl).TranslationName.Length > 0 Then
                            Return CType(ctr, Core.UI.Controls.IUserControl).TranslationName
                        Else
                            Return ctr.Name
                        End If
                    Else
                        Return ctr.Name
                    End If
                End If
                Do Until ctr.Parent Is Nothing ' Until control is a form
                    ctr = ctr.Parent
                    If TypeOf ctr Is Form Or TypeOf ctr Is UserControl Then
                        If TypeOf ctr Is Core.UI.Controls.IUserControl Then
                            If CType(ctr, Core.UI.Controls.IUserControl).TranslationName.Length > 0 Then
                                ' For example, TextBox "txtName" in a Panel on Form "frmCustomer"
                                ' gives "frmCustomer.txtName".
                                Return CType(ctr, Core.UI.Controls.IUserControl).TranslationName & "." & Control.Name
                            Else
                                Return ctr.Name & "." & Control.Name
                            End If
                        Else
                            Return ctr.Name & "." & Control.Name
                        End If
                    End If
                Loop
                ' With no Form or UserControl ancestor, the topmost ancestor's name is used as the
                ' prefix.
                Return ctr.Name & "." & Control.Name
            Catch ex As Exception

                Return ""

            Finally
                ctr = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Ermittelt die Assembly des Übergeordneten Formular oder Control anhand 
    ''' </summary>
    Private Function GetAssemblyHolder(ByRef c As Control) As String
        If (c Is Nothing) Then
            Return "ASSEMBLY_OF_NO_CONTROL_SPECIFIED"
        Else


            Dim c_result As Control = c ' Die Variable als Objekt Laden

            Try
                If TypeOf c_result Is Form Or TypeOf c_result Is UserControl Then  ' Wenn das Objekt bereits ein Formular ist, wird die Assembly Ermittelt
                Else
                    ' Uses the same walk as the other helpers, but only to find the container
                    ' whose type decides the assembly.
                    Do Until c_result.Parent Is Nothing ' Durchlauf so lange, bis der Container gefunden wurde
                        c_result = c_result.Parent

                        If TypeOf c_result Is Form Or TypeOf c_result Is UserControl Then
                            Exit Do
                        End If
                    Loop ' Beendet am Formular angekommen
                End If
                ' GetType gives the runtime type, so this is the simple name of the assembly that
                ' defines the concrete container class, not its base class.
                Return Assembly.GetAssembly(c_result.GetType).GetName.Name
            Catch ex As Exception
                Return ""
            Finally
                c_result = Nothing
            End Try

        End If
    End Function

#End Region

#Region "Javascript Interop"
    <Runtime.CompilerServices.Extension>
    Public Async Function ExecuteScriptFunctionAsync(ByVal webView2 As WebView2, ByVal functionName As String, ByVal ParamArray parameters() As Object) As Task(Of String)
        ' Builds a call such as setValue("x", 5); from ("setValue", "x", 5). With no parameters it
        ' builds setValue();.
        Dim script As String = functionName & "("
        For i As Integer = 0 To parameters.Length - 1
            ' JSON serialization quotes and escapes strings and turns Nothing into null. The
            ' function name itself is inserted unchanged.
            script &= JsonConvert.SerializeObject(parameters(i))
            If i < parameters.Length - 1 Then script &= ", "
        Next
        script &= ");"
        ' WebView2 returns the script's result as a JSON-encoded string.
        Return Await webView2.ExecuteScriptAsync(script)
    End Function

#End Region

End Module
