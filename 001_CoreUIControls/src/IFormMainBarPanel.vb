' Double-buffered panel that paints everything in WM_PAINT to cut flicker and repaints itself
' whenever its DrawFocus flag is set.
Imports System.Windows.Forms

Public Class IFormMainBarPanel
    Inherits Panel

#Region "Private Members"
    Private iDrawFocus As Boolean = False
#End Region

    Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

#Region "Public Properties: DrawFocus"
    Public Property DrawFocus() As Boolean
        Get
            Return iDrawFocus
        End Get
        Set(ByVal value As Boolean)
            iDrawFocus = value
            Me.Invalidate()
        End Set
    End Property
#End Region
End Class
