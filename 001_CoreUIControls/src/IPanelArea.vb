' A Panel that serves as an Infragistics UltraWinDock docking area.
Imports System.ComponentModel
Imports System.Windows.Forms
''' <summary>
''' Represent a custom panel object.
''' </summary>
Public Class IPanelArea
    Inherits Panel
    Implements Infragistics.Win.UltraWinDock.IDockingArea


    Public Sub New()
        MyBase.New()
    End Sub

    <Browsable(True)> _
    Public ReadOnly Property PriorityLevel() As Integer Implements Infragistics.Win.UltraWinDock.IDockingArea.PriorityLevel
        Get
            ' Every instance reports this same constant priority.
            Return 1000
        End Get
    End Property
End Class
