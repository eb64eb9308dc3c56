' One end of a CLineMarker pair: a CMarker fixed to the vertical-line style, with a single
' coordinate and an orientation.
Imports System.Windows.Forms
Imports System.Drawing

Public Class CHalfLineMarker
    Inherits CMarker
    Public Shadows ReadOnly Property MarkerStyle() As MARKER_STYLE
        Get
            Return MARKER_STYLE.Vertical_Line
        End Get
    End Property
    Dim pos As Single
    ''' <summary>
    ''' Shadows hides rather than overrides, so CMarker's own code still reads its PointF Position;
    ''' this value lives separately in pos.
    ''' </summary>
    Public Shadows Property Position() As Single
        Get
            Return pos
        End Get
        Set(ByVal value As Single)
            pos = value
        End Set
    End Property
    Dim mkrOrientation As LINE_MARKER_ORIENTATION
    Public Property Orientation() As LINE_MARKER_ORIENTATION
        Get
            Return mkrOrientation
        End Get
        Set(ByVal value As LINE_MARKER_ORIENTATION)
            mkrOrientation = value
        End Set
    End Property
    Sub New(ByVal newIdx As Integer, ByVal newStyle As MARKER_STYLE, ByVal newColor As Color, ByVal newOrien As LINE_MARKER_ORIENTATION)
        MyBase.New(newIdx, newStyle, newColor)
        ' newStyle is replaced here, so every half is a vertical line whatever style the caller
        ' passes.
        MyBase.MarkerStyle = MARKER_STYLE.Vertical_Line
        Orientation = newOrien
    End Sub
End Class
