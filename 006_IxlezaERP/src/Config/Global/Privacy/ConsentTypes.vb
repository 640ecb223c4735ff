Imports System.ComponentModel

#Region "Docstrings"
''' <summary>
''' Globální konstanty pro nastavení chování modulu Privátní aktivity.
''' </summary>
#End Region
Namespace Config.Global.Privacy

    ''' <summary>
    ''' Atributy souhlasu s GDPR.    
    ''' </summary>
    Public Enum ConsentTypes As Integer

        'Bez výběru
        <Description("Bez výběru")>
        _NA = -1

        'Marketing
        <Description("Marketing")>
        Marketing = 1
    End Enum
End Namespace
