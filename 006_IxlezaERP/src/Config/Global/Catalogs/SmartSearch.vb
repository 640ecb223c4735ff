' Exposes the settings needed to connect to the Ixleza.SmartSearch web service, along with the
' default language to use with it. Each property reads and writes one stored value under a fixed
' numeric key, returning a default when that value is absent. The attributes control how each
' property appears when the configuration is edited in a property grid.
Imports System.ComponentModel
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Configuration

Namespace Config.Global.Catalogs
    Public Class SmartSearch
        Inherits Configuration(Of SmartSearch)

        ''' <summary>
        ''' The token reads back from storage as a plain string, while PasswordPropertyText masks it
        ''' in the property editor.
        ''' </summary>
        <PasswordPropertyText(True)>
        <DisplayName("Autorizační token")>
        <Category("")>
        <Description("")>
        Public Property AuthorizationToken As String
            Get
                Return GetValueString(700101000, "")
            End Get
            Set(value As String)
                SetValueString(700101000, value)
            End Set
        End Property

        <DisplayName("Adresa WS")>
        <Category("")>
        <Description("Adresa webové služby, hostující slučbu Ixleza.SmartSearch")>
        Public Property WSAddress As String
            Get
                Return GetValueString(700101001, "")
            End Get
            Set(value As String)
                SetValueString(700101001, value)
            End Set
        End Property

        <Browsable(True)>
        <CustomEditor(CustomEditors.LanguagePropertyEditorWithDefault)>
        <CustomConverter(CustomConverters.LanguagePropertyConverterWithDefault)>
        <DisplayName("Výchozí jazyk")>
        <Category("Uživatelské rozhraní")>
        <Description("Volba 'Výchozí jazyk' = použije se aktuální jazyk systému")>
        Public Property DefaultLanguage() As ElvaLia.Culture.Languages
            Get
                ' When nothing is stored, the getter yields -1 converted to Languages. The setter
                ' stores the enum's integer value under the same key, so the getter and setter
                ' share one integer representation.
                Return GetValueInteger(700101002, -1)
            End Get
            Set(ByVal value As ElvaLia.Culture.Languages)
                SetValueInteger(700101002, value)
            End Set
        End Property

    End Class
End Namespace
