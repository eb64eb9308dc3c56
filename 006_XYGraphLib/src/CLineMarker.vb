' Pairs two CHalfLineMarker ends into one line marker with a left-or-top and a right-or-bottom
' position. The Orientation, Enabled and Color setters store the value and then push it to both
' halves, while positions live only in the halves and DeltaPosition reports the gap between them.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Public Class CLineMarker
    ''' <summary>
    ''' Half indices are newIdx times 1000 plus 1 or 2, so pair 3 gets 3001 and 3002 and no two
    ''' pairs share a half index.
    ''' </summary>
    Friend Const IDX_MULT As Integer = 1000
    Friend _firstHalf As CHalfLineMarker
    Friend _secondHalf As CHalfLineMarker
    Dim idx As Integer
    Public Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal value As Integer)
            idx = value
        End Set
    End Property
    Dim mkrOrientation As LINE_MARKER_ORIENTATION
    Public Overridable Property Orientation() As LINE_MARKER_ORIENTATION
        Get
            Return mkrOrientation
        End Get
        Set(ByVal value As LINE_MARKER_ORIENTATION)
            mkrOrientation = value
            _firstHalf.Orientation = value
            _secondHalf.Orientation = value
        End Set
    End Property
    Dim mkrEnabled As Boolean
    Public Property Enabled() As Boolean
        Get
            Return mkrEnabled
        End Get
        Set(ByVal value As Boolean)
            mkrEnabled = value
            _firstHalf.Enabled = mkrEnabled
            _secondHalf.Enabled = mkrEnabled
        End Set
    End Property
    Dim _lineColor As Color
    Public Property Color() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal value As Color)
            _lineColor = value
            _firstHalf.MarkerColor = _lineColor
            _secondHalf.MarkerColor = _lineColor
        End Set
    End Property
    ReadOnly Property Style() As MARKER_STYLE
        Get
            Return MARKER_STYLE.Vertical_Line
        End Get
    End Property

    Public ReadOnly Property DeltaPosition() As Single
        Get
            ' Positive when the first half's position is the larger; e.g. LeftOrTop 7 and
            ' RightOrBottom 3 give 4.
            Return _firstHalf.Position - _secondHalf.Position
        End Get
    End Property
    Property LeftOrTop() As Single
        Get
            Return _firstHalf.Position
        End Get
        Set(ByVal value As Single)
            _firstHalf.Position = value
        End Set
    End Property
    Property RightOrBottom() As Single
        Get
            Return _secondHalf.Position
        End Get
        Set(ByVal value As Single)
            _secondHalf.Position = value
        End Set
    End Property
    ''' <summary>
    ''' The Orientation, Enabled and Color setters dereference both halves, so the halves are built
    ''' before any setter is used; the pair starts red and disabled.
    ''' </summary>
    Sub New(ByVal newIdx As Integer, ByVal newOrien As LINE_MARKER_ORIENTATION)
        idx = newIdx
        _lineColor = Color.Red
        mkrOrientation = newOrien
        _firstHalf = New CHalfLineMarker(newIdx * IDX_MULT + 1, MARKER_STYLE.Vertical_Line, _lineColor, newOrien)
        _secondHalf = New CHalfLineMarker(newIdx * IDX_MULT + 2, MARKER_STYLE.Vertical_Line, _lineColor, newOrien)
        mkrEnabled = False
        ' This goes through CMarker's Enabled setter, which raises EnabledChanged but reads
        ' Canvass only when enabling, so it works before a graph is attached.
        _firstHalf.Enabled = False
        _secondHalf.Enabled = False
    End Sub

End Class
