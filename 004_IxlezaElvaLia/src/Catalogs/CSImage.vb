' Pairs an image with a list of marked regions, each stored as two corner points in image pixels
' plus a text, description and shape. Coordinates starts empty and callers fill it. Rectangle and
' CenterPoint scale a region by a zoom factor for display.
Imports System.Drawing

Namespace Catalogs
Public Class CSImage

    Public ReadOnly Property Document As Image = Nothing
    Public ReadOnly Property Coordinates As New List(Of Catalogs.CSImageCoordinate)

    Public Sub New(Document As Image)
        _Document = Document
    End Sub

End Class
Public Class CSImageCoordinate

    Public ReadOnly Property ID As Long = -1
    Public ReadOnly Property Text As String = ""
    Public ReadOnly Property Description As String = ""
    Public ReadOnly Property Shape As Catalogs.ImageCoordinateShape = Catalogs.ImageCoordinateShape.Circle
    Public ReadOnly Property CoordinateX1 As Integer = 0
    Public ReadOnly Property CoordinateX2 As Integer = 0
    Public ReadOnly Property CoordinateY1 As Integer = 0
    Public ReadOnly Property CoordinateY2 As Integer = 0

    Public Sub New(ID As Long, Text As String, Description As String, Shape As Catalogs.ImageCoordinateShape, X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer)
        _ID = ID
        _Text = Text
        _Description = Description
        _Shape = Shape
        _CoordinateX1 = X1
        _CoordinateY1 = Y1
        _CoordinateX2 = X2
        _CoordinateY2 = Y2

    End Sub

    ''' <summary>
    ''' Scales corner 1 and the distance between the corners by the zoom. With X1=10, X2=30 and zoom
    ''' 1.5 this gives X=15 and Width=30. The Double results are converted to Integer implicitly,
    ''' and halves round to even.
    ''' </summary>
    ReadOnly Property Rectangle(ZoomFacor As Double) As Rectangle
        Get
            Return New Rectangle((CoordinateX1 * ZoomFacor), (CoordinateY1 * ZoomFacor), (CoordinateX2 - CoordinateX1) * ZoomFacor, (CoordinateY2 - CoordinateY1) * ZoomFacor)
        End Get
    End Property
    ''' <summary>
    ''' Default property giving the centre of the zoomed rectangle, moved up and left by Offset on
    ''' both axes. For X=15, Width=30 and Offset=5 the X is 15+15-5=25.
    ''' </summary>
    Default ReadOnly Property CenterPoint(ZoomFactor As Double, Offset As Integer) As Point
        Get
            With Rectangle(ZoomFactor)
                Return New Point(.X + (.Width / 2) - Offset, .Y + (.Height / 2) - Offset)
            End With
        End Get
    End Property

End Class
End Namespace
