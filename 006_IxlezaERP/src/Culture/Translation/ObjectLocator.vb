' Describes where a translatable object lives and derives the name of the XML file that holds its
' translations from the assembly and owner names.
Namespace Culture.Translation
Public Class ObjectLocator

    Public ReadOnly Property Assembly As String = ""
    Private iPath As String = ""
    Public Property Path As String
        Get
            Return iPath
        End Get
        Set(value As String)
            ' Only one leading dot is removed, so ".Form.Label" is stored as "Form.Label".
            If value.StartsWith(".") Then
                iPath = value.Substring(1, value.Length - 1)
            Else
                iPath = value
            End If
        End Set
    End Property
    Public Property Owner As String = ""

    Public Sub New(Assembly As String, Path As String, Owner As String)
        MyBase.New()
        Me.Path = Path
        Me.Owner = Owner
        Me._Assembly = Assembly
    End Sub

    Public ReadOnly Property TranslationFilePath As String
        Get
            ' Empty names fall back to placeholders: Assembly "Core" with no owner gives
            ' "<location>\Translator.Core.VT_OWNER.xml". Doubled backslashes, as when the location
            ' ends in "\", are collapsed.
            Return (Translator.TranslationLocation + "\Translator." + If(Me.Assembly.Length > 0, Me.Assembly, "VT_ASSEMBLY") + "." + If(Me.Owner.Length > 0, Me.Owner, "VT_OWNER") + ".xml").ToString().Replace("\\", "\")
        End Get
    End Property

End Class
End Namespace
