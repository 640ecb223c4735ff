Imports System.ComponentModel

#Region "Docstrings"
''' <summary>
''' Globální konstanty pro nastavení chování práce se soubory v systému.
''' </summary>
#End Region
Namespace Config.Global.Files

#Region "Definuje možnosti mazání, přesouvání a kopírování"
    ''' <summary>
    ''' Members start at 1, so an unset value of zero matches none of them.
    ''' </summary>
    Public Enum OriginDeleteType
        <Description("Ponechat")>
        [Keep] = 1
        <Description("Smazat")>
        [Delete] = 2
        <Description("Dotázat se")>
        Question = 3
    End Enum
#End Region

End Namespace
