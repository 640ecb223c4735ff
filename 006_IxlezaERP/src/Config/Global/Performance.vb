Imports System.ComponentModel
Imports Ixleza.ERP.Config.Global.Products

Namespace Config.Global
Namespace Products
''' <summary>
''' Client cache settings under keys 800012001 and 800012002. The cache is on by default and its
''' size defaults to 100.
''' </summary>
Public Class Performance
	Inherits Configuration(Of Performance)

#Region "Client runtime"
    ''' <summary>
    ''' Both properties sit under the one performance category and are shown in the editor through
    ''' Browsable(True).
    ''' </summary>
    <Browsable(True)>
    <DisplayName("Mezipaměť ERP")>
    <Category("Výkon")>
    <Description("")>
    Public Property ClientCacheEnabled As Boolean
        Get
            ' The cache counts as enabled until False is stored under 800012001.
            Return GetValueBoolean(800012001, True)
        End Get
        Set
            SetValueBoolean(800012001, Value)
        End Set
    End Property

    <Browsable(True)>
    <DisplayName("Mezipaměť ERP - velikost")>
    <Category("Výkon")>
    <Description("Dodací čas při seskupování vezme v úvahu prodejní cenu zákazníka.")>
    Public Property ClientCacheSize As Integer
        Get
            ' A fallback of 100 applies when nothing is stored. No bounds are applied in this
            ' getter, so any stored integer comes back as it is.
            Return GetValueInteger(800012002, 100)
        End Get
        Set
            ' Any Integer, including zero or a negative number, is passed to the store without a
            ' check in this property.
            SetValueInteger(800012002, Value)
        End Set
    End Property

#End Region

End Class
End Namespace
End Namespace
