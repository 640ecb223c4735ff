' Makes explorer-bar groups and items show or hide according to the session licence, and rewrites
' designer-generated code so that tab, tab-page-control, explorer-bar group and explorer-bar item
' variables are declared and created as the extended Core.UI.Controls types. Both licence classes
' apply the same rule. A non-empty LicencesAllowed list must contain the current
' Info.Licence.LicenceLevel or NoKey. Otherwise LicenceLevel must be NoKey or not above the
' current level. Setting Visible applies the rule, while ValidateLicenceLevel can only hide.
' FormSerializer lets the serializer for IForm's base type do the work, then patches the
' statements it produced and those held on the serialization context stack.
Imports Ixleza.ERP.Licencing
Imports Infragistics.Win.UltraWinExplorerBar
Imports Ixleza.ERP.Session

Public Class extUltraExplorerBarGroup
    Inherits UltraExplorerBarGroup
    Implements ILicenceDependent

    ''' <summary>
    ''' Minimum level, compared with &lt;= against the session level, so it depends on the enum's
    ''' numeric order. The NoKey default makes the control unrestricted whenever LicencesAllowed is
    ''' empty.
    ''' </summary>
    Public Property LicenceLevel As LicenceLevels = Global.Ixleza.ERP.Licencing.LicenceLevels.NoKey

    ''' <summary>
    ''' When non-empty, this list replaces the LicenceLevel check entirely. Adding NoKey to it lets
    ''' every licence see the control.
    ''' </summary>
    Public Property LicencesAllowed As List(Of LicenceLevels) = New List(Of LicenceLevels)()

    ''' <summary>
    ''' Because this shadows rather than overrides, the licence check runs only when Visible is set
    ''' through this class or ILicenceDependent. Setting it through an UltraExplorerBarGroup
    ''' reference writes the base property directly.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            ' Example: with LicencesAllowed holding one level that is neither the session level
            ' nor NoKey, setting Visible = True still stores False.
            If LicencesAllowed.Count > 0 Then
                If LicencesAllowed.Contains(Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.NoKey) Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            Else
                ' Example: if LicenceLevel is numerically 2, a session level of 3 lets the
                ' requested value through, while a session level of 1 forces False.
                If LicenceLevel = LicenceLevels.NoKey Or LicenceLevel <= Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If

            End If
        End Set


    End Property

    ''' <summary>
    ''' Never makes the control visible. It only forces False when the current licence fails the
    ''' same test the setter uses. The False goes through the shadowed setter, which always stores
    ''' False in that case.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel

        If LicencesAllowed.Count > 0 Then
            If Not LicencesAllowed.Contains(Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.NoKey) Then
                Visible = False
            End If
        Else
            ' Exact negation of the setter's fallback condition, so both places agree on which
            ' licences pass.
            If LicenceLevel <> LicenceLevels.NoKey And Not LicenceLevel <= Info.Licence.LicenceLevel Then
                Visible = False
            End If
        End If
    End Sub


End Class

Public Class extUltraExplorerBarItem
    Inherits UltraExplorerBarItem
    Implements ILicenceDependent

    Public Property LicenceLevel As LicenceLevels = Global.Ixleza.ERP.Licencing.LicenceLevels.NoKey

    Public Property LicencesAllowed As List(Of LicenceLevels) = New List(Of LicenceLevels)()

    ''' <summary>
    ''' Same licence rule as the group's Visible. It is likewise bypassed when the item is handled
    ''' through an UltraExplorerBarItem reference.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            If LicencesAllowed.Count > 0 Then
                If LicencesAllowed.Contains(Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.NoKey) Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            Else
                If LicenceLevel = LicenceLevels.NoKey Or LicenceLevel <= Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If

            End If
        End Set


    End Property


    ''' <summary>
    ''' Sets the base Key and Text after default construction, giving callers a two-argument form
    ''' alongside the parameterless one.
    ''' </summary>
    Public Sub New(ByVal Key As String, ByVal Text As String)
        MyBase.New()
        MyBase.Key = Key
        MyBase.Text = Text
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Hides the item when the current licence fails the rule. It never restores visibility; that
    ''' happens only by setting Visible again.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel

        If LicencesAllowed.Count > 0 Then
            If Not LicencesAllowed.Contains(Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.NoKey) Then
                Visible = False
            End If
        Else
            If LicenceLevel <> LicenceLevels.NoKey And Not LicenceLevel <= Info.Licence.LicenceLevel Then
                Visible = False
            End If
        End If
    End Sub

End Class


Public Class FormSerializer
    Inherits System.ComponentModel.Design.Serialization.CodeDomSerializer

    Public Overrides Function Deserialize(ByVal manager As System.ComponentModel.Design.Serialization.IDesignerSerializationManager, ByVal codeObject As Object) As Object
        Dim baseSerializer As System.ComponentModel.Design.Serialization.CodeDomSerializer
        ' Fetches the serializer registered for IForm's base type, so default code generation for
        ' that type produces the statements later patched here.
        baseSerializer = CType(manager.GetSerializer(GetType(IForm).BaseType, GetType(System.ComponentModel.Design.Serialization.CodeDomSerializer)), System.ComponentModel.Design.Serialization.CodeDomSerializer)
        Return baseSerializer.Deserialize(manager, codeObject)
    End Function

    Public Overrides Function Serialize(ByVal manager As System.ComponentModel.Design.Serialization.IDesignerSerializationManager, ByVal value As Object) As Object
        Dim baseSerializer As System.ComponentModel.Design.Serialization.CodeDomSerializer
        baseSerializer = CType(manager.GetSerializer(GetType(IForm).BaseType, GetType(System.ComponentModel.Design.Serialization.CodeDomSerializer)), System.ComponentModel.Design.Serialization.CodeDomSerializer)
        Dim codeObject As Object = baseSerializer.Serialize(manager, value)

        Dim i As Integer = 0
        ' The context stack indexer returns Nothing past its depth, so the loop visits every entry
        ' from the top down and stops at the first empty slot.
        While manager.Context(i) IsNot Nothing
            Dim obj As Object = manager.Context(i)
            ' A StatementContext maps each serialized object to its own statement collection, and
            ' every one of those collections is patched.
            If TypeOf obj Is System.ComponentModel.Design.Serialization.StatementContext Then
                Dim statements As System.ComponentModel.Design.Serialization.ObjectStatementCollection = CType(obj, System.ComponentModel.Design.Serialization.StatementContext).StatementCollection


                Dim en As System.Collections.IDictionaryEnumerator = statements.GetEnumerator()
                While en.MoveNext()
                    Dim entry As System.Collections.DictionaryEntry = CType(en.Current, System.Collections.DictionaryEntry)
                    UpdateCodeSatement(CType(entry.Value, System.CodeDom.CodeStatementCollection))
                End While
            End If
            If TypeOf obj Is System.CodeDom.CodeStatementCollection Then
                UpdateCodeSatement(CType(obj, System.CodeDom.CodeStatementCollection))
            End If
            i = i + 1
        End While
        ' The statements returned to the designer are patched as well, not just those found on the
        ' context stack.
        If TypeOf codeObject Is System.CodeDom.CodeStatementCollection Then
            UpdateCodeSatement(CType(codeObject, System.CodeDom.CodeStatementCollection))
        End If
        Return codeObject
    End Function

    Private Sub UpdateCodeSatement(ByVal statements As System.CodeDom.CodeStatementCollection)

        If statements.Count > 0 Then

            ' Reads the non-public InnerList of the collection through reflection. The statement
            ' objects in it are then changed in place; none are added or removed.
            Dim pi As System.Reflection.PropertyInfo = statements.GetType().GetProperty("InnerList", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.FlattenHierarchy)

            Dim ArrayList As System.Collections.ArrayList = TryCast(pi.GetValue(statements, Nothing), System.Collections.ArrayList)

            Dim CurrentVariable As System.CodeDom.CodeVariableDeclarationStatement = Nothing

            For Each st As System.CodeDom.CodeStatement In ArrayList
                If TypeOf st Is System.CodeDom.CodeVariableDeclarationStatement Then
                    ' Names such as "UltraTabPageControl1" also match "UltraTab" here. Their type
                    ' is UltraTabPageControl, so the type test below skips them, and the
                    ' tab-page-control branch handles them instead. ITabPage names containing
                    ' "Control" are excluded so that ITabPageControl declarations do not enter
                    ' this branch.
                    If CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.StartsWith("UltraTab") = True Or (CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.StartsWith("ITabPage") = True And CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.Contains("Control") = False) Then
                        CurrentVariable = CType(st, System.CodeDom.CodeVariableDeclarationStatement)

                        ' The already-replaced type is accepted too. A declaration rewritten on an
                        ' earlier pass is therefore simply rewritten again to the same result.
                        If CurrentVariable.Type.BaseType = "Infragistics.Win.UltraWinTabControl.UltraTab" OrElse CurrentVariable.Type.BaseType = "Core.UI.Controls.ITabPage" Then
                            ' The type and initializer are replaced together, so the declaration
                            ' becomes a parameterless construction of Core.UI.Controls.ITabPage.
                            ' Any arguments in the original initializer are discarded.
                            CurrentVariable.Type.BaseType = "Core.UI.Controls.ITabPage"
                            Try
                                Dim InitExpression As New System.CodeDom.CodeObjectCreateExpression()
                                InitExpression.CreateType = New System.CodeDom.CodeTypeReference("Core.UI.Controls.ITabPage")
                                CurrentVariable.InitExpression = InitExpression
                            Catch
                            End Try
                        End If
                    End If

                    ' Catches tab page controls under either naming prefix, including those that
                    ' already passed through the UltraTab check above without being changed.
                    If CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.StartsWith("UltraTabPageControl") = True Or CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.StartsWith("ITabPageControl") Then
                        CurrentVariable = CType(st, System.CodeDom.CodeVariableDeclarationStatement)

                        ' The control's declared type and its construction are switched to
                        ' Core.UI.Controls.ITabPageControl with no constructor arguments.
                        If CurrentVariable.Type.BaseType = "Infragistics.Win.UltraWinTabControl.UltraTabPageControl" OrElse CurrentVariable.Type.BaseType = "Core.UI.Controls.ITabPageControl" Then
                            CurrentVariable.Type.BaseType = "Core.UI.Controls.ITabPageControl"
                            Try
                                Dim InitExpression As New System.CodeDom.CodeObjectCreateExpression()
                                InitExpression.CreateType = New System.CodeDom.CodeTypeReference("Core.UI.Controls.ITabPageControl")
                                CurrentVariable.InitExpression = InitExpression
                            Catch
                            End Try
                        End If
                    End If

                    ' Only variables whose names begin with this prefix are considered. Only those
                    ' whose type is the Infragistics group or the extended group are rewritten, so
                    ' that the form creates licence-aware groups.
                    If CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.StartsWith("UltraExplorerBarGroup") Then
                        CurrentVariable = CType(st, System.CodeDom.CodeVariableDeclarationStatement)

                        If CurrentVariable.Type.BaseType = "Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup" OrElse CurrentVariable.Type.BaseType = "Core.UI.Controls.extUltraExplorerBarGroup" Then
                            CurrentVariable.Type.BaseType = "Core.UI.Controls.extUltraExplorerBarGroup"
                            Try
                                Dim InitExpression As New System.CodeDom.CodeObjectCreateExpression()
                                InitExpression.CreateType = New System.CodeDom.CodeTypeReference("Core.UI.Controls.extUltraExplorerBarGroup")
                                CurrentVariable.InitExpression = InitExpression
                            Catch
                            End Try
                        End If
                    End If

                    ' Items get the same treatment and become parameterless
                    ' extUltraExplorerBarItem constructions. Key and Text therefore have to be
                    ' assigned by later generated statements rather than passed to the
                    ' constructor.
                    If CType(st, System.CodeDom.CodeVariableDeclarationStatement).Name.StartsWith("UltraExplorerBarItem") Then
                        CurrentVariable = CType(st, System.CodeDom.CodeVariableDeclarationStatement)

                        If CurrentVariable.Type.BaseType = "Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem" OrElse CurrentVariable.Type.BaseType = "Core.UI.Controls.extUltraExplorerBarItem" Then
                            CurrentVariable.Type.BaseType = "Core.UI.Controls.extUltraExplorerBarItem"
                            Try
                                Dim InitExpression As New System.CodeDom.CodeObjectCreateExpression()
                                InitExpression.CreateType = New System.CodeDom.CodeTypeReference("Core.UI.Controls.extUltraExplorerBarItem")
                                CurrentVariable.InitExpression = InitExpression
                            Catch
                            End Try
                        End If
                    End If

                End If
            Next

        End If

    End Sub
End Class
