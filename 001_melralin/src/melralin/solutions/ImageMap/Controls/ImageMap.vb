Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace melralin.solutions.ImageMap.Controls
''' <summary>
''' Shows an image at its own size and keeps named regions on it (polygons, rectangles and
''' circles) in image coordinates. A click inside a region raises RegionClick with the region's
''' index, which is the order of the Add calls starting at 0, and its key. Painting raises
''' TestPaint after the image is drawn, so the form can draw over it.
''' </summary>
Public Class ImageMap
    Inherits System.Windows.Forms.Control

    Public Event RegionClick(ByVal index As Integer, ByVal key As String)
    Public Event TestPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

    Private _Image As System.Drawing.Image
    Private RegionPaths As New ArrayList
    Private RegionKeys As New ArrayList

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Image() As System.Drawing.Image
        Get
            Return _Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' A 32-bit copy: under Mono a double-buffered paint that draws a 24-bit image reaches the screen empty.
            _Image = If(Value Is Nothing, Nothing, New Bitmap(Value))
            Me.Invalidate()
        End Set
    End Property

    Public Function AddPolygon(ByVal key As String, ByVal points() As Point) As Integer
        Dim gPath As New GraphicsPath
        gPath.AddPolygon(points)
        Return AddRegion(key, gPath)
    End Function

    ''' <summary>
    ''' The arguments are the corners (x1,y1) and (x2,y2), not a width and height.
    ''' </summary>
    Public Function AddRectangle(ByVal key As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Integer
        Dim gPath As New GraphicsPath
        gPath.AddRectangle(New Rectangle(x1, y1, x2 - x1, y2 - y1))
        Return AddRegion(key, gPath)
    End Function

    ''' <summary>
    ''' A circle from its centre and radius.
    ''' </summary>
    Public Function AddElipse(ByVal key As String, ByVal cx As Integer, ByVal cy As Integer, ByVal r As Integer) As Integer
        Dim gPath As New GraphicsPath
        gPath.AddEllipse(cx - r, cy - r, r * 2, r * 2)
        Return AddRegion(key, gPath)
    End Function

    Private Function AddRegion(ByVal key As String, ByVal gPath As GraphicsPath) As Integer
        RegionPaths.Add(gPath)
        RegionKeys.Add(key)
        Return RegionPaths.Count - 1
    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not _Image Is Nothing Then
            e.Graphics.DrawImage(_Image, 0, 0, _Image.Width, _Image.Height)
        End If
        MyBase.OnPaint(e)
        RaiseEvent TestPaint(e)
    End Sub

    ''' <summary>
    ''' The first region added that holds the point is the one clicked.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim idx As Integer
        For idx = 0 To RegionPaths.Count - 1
            If CType(RegionPaths(idx), GraphicsPath).IsVisible(e.X, e.Y) Then
                RaiseEvent RegionClick(idx, CStr(RegionKeys(idx)))
                Exit For
            End If
        Next
    End Sub

End Class
End Namespace
