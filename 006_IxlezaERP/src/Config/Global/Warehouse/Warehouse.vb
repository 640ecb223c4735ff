Imports System.ComponentModel

Namespace Config.Global.Warehouse

    ''' <summary>
    ''' Warehouse management and terminal settings (Products.General.WMS).
    ''' </summary>
    <Browsable(True)>
    Public Class Warehouse
        Inherits Configuration(Of Warehouse)
    End Class

End Namespace
