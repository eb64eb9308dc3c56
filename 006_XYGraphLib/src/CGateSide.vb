Imports System.Drawing

''' <summary>
''' One side of a CGate: index 0 is the left side, 1 the right side. It is a vertical line with a
''' tab at the top, grabbed like a vertical-line CMarker (within k of its X, in the middle 80% of
''' the height).
''' </summary>
Public Class CGateSide
    Inherits CMarker

    Public Property SideColor() As Color
        Get
            Return MarkerColor
        End Get
        Set(ByVal value As Color)
            MarkerColor = value
        End Set
    End Property

    Private sideEnabled As Boolean
    Public Overrides Property Enabled() As Boolean
        Get
            Return sideEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Enabling places the side 3% inside its end of the grid, the margins
            ' XYGraph.CheckGatePosition keeps a gate within. Canvass must be assigned first.
            sideEnabled = value
            If value Then
                If Index = 0 Then
                    mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.03F
                Else
                    mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.97F
                End If
            End If
        End Set
    End Property

    Friend Overrides Sub Paint(ByVal gr As Graphics, ByVal canvassRect As RectangleF)
        Dim ori As Drawing2D.Matrix = gr.Transform
        Dim x As Single = ToPixels(gr, Position).X
        Dim k As Single = 5.0F * markerSizeMultipliers(MarkerSize)
        Dim pen As New Pen(MarkerColor, 1)
        Dim tab As New Drawing2D.GraphicsPath
        gr.ResetTransform()
        gr.DrawLine(pen, x, 0, x, Canvass.ClientRectangle.Height)
        tab.AddPolygon(New PointF() {New PointF(x - k, 0), New PointF(x + k, 0), New PointF(x + k, 3 * k), New PointF(x, 4 * k), New PointF(x - k, 3 * k)})
        FillAndOutlineShape(gr, tab, MarkerColor, FillAndOutlineMarker, OutlineIsBlack)
        tab.Dispose()
        pen.Dispose()
        gr.Transform = ori
    End Sub

    Sub New(ByVal newIdx As Integer, ByVal newColor As Color)
        MyBase.New(newIdx, MARKER_STYLE.Vertical_Line, newColor)
    End Sub
End Class
