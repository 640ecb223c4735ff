Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia.Culture

Namespace Culture.Translation
''' <summary>
''' Extension methods let any enum value call Translate directly, forwarding it to
''' Translator.EnumItem.
''' </summary>
Public Module EnumExtenstion


    ''' <summary>
    ''' The language is left to the one-argument Translator.EnumItem overload.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Translate(value As System.Enum) As String
        Return Translator.EnumItem(value)
    End Function

    ''' <summary>
    ''' Use this overload to choose the language explicitly; Lang is passed through unchanged.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Translate(value As System.Enum, Lang As Languages) As String
        Return Translator.EnumItem(value, Lang)
    End Function


End Module
End Namespace
