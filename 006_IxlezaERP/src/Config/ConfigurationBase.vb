Option Explicit On
Imports Ixleza.ElvaLia

Namespace Config
    ''' <summary>
    ''' Bázová konfigurace
    ''' </summary>
    ''' <remarks>Vyvářejte konfigurační třídy až od této bázové třídy</remarks>
    Public MustInherit Class ConfigurationBase
        Inherits UIBase(Of IConfigurationBase)

        ''' <summary>
        ''' Určuje zda uživatelský prvek je v režimu editace vlastností.
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Hodnota určující editace vlastností. Pro možnost editace True</returns>
        <System.ComponentModel.Browsable(False)> _
        <InternalProperty()> _
        Public Property EditMode As Boolean = False

        ''' <summary>
        ''' Nastavení vlastnosti jako pouze pro čtení. Šetří se tak uživateli,
        ''' aby nemohl některé typy editačních polí editovat.
        ''' </summary>
        ''' <param name="PropertyName">Jméno vlastnosti pro nastavení režimu pouze pro čtení</param>
        Protected Sub SetReadOnlyProperty(ByVal propertyName As String, ByVal [readOnly] As Boolean)
            'nastavení vlastnosti jako pouze pro čtení, aby se ochránily některé vlastnosti
            Dim pdReadonly As System.ComponentModel.PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)(propertyName)
            ' Throws NullReferenceException unless propertyName names a property of the runtime
            ' type. Changing this attribute instance changes what property grids show for that
            ' property. A property that declares no ReadOnly attribute gets the shared default
            ' instance, which every such property uses, so it is left as it is.
            Dim readOnlyCheck As System.ComponentModel.ReadOnlyAttribute = pdReadonly.Attributes(GetType(System.ComponentModel.ReadOnlyAttribute))
            If readOnlyCheck Is System.ComponentModel.ReadOnlyAttribute.Default Then Exit Sub
            ' ReadOnlyAttribute has no setter, so its private field is written through reflection:
            ' isReadOnly on .NET Framework, the auto-property's backing field under Mono.
            Dim FieldIsReadOnly As System.Reflection.FieldInfo = readOnlyCheck.GetType().GetField("isReadOnly", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
            If FieldIsReadOnly Is Nothing Then FieldIsReadOnly = readOnlyCheck.GetType().GetField("<IsReadOnly>k__BackingField", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
            FieldIsReadOnly.SetValue(readOnlyCheck, [readOnly])
        End Sub

        ''' <summary>
        ''' Volání metody pro konfiguraci aktuální instance vlastní konfigurace
        ''' </summary>
        ''' <returns>True pokud došlo k žádoucí editaci</returns>
        Public Shadows Function Configure() As Boolean
            ' Without a UI nothing can be edited, so the result is False.
            If IsNothing(UI) = False Then
                Return UI.ConfigureUI(Me)
            Else
                Return False
            End If
        End Function
    End Class

End Namespace
