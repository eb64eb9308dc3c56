' Panel that paints double-buffered: the constructor enables user painting, does all painting in
' WM_PAINT and redraws on resize, then applies those styles with UpdateStyles.
Imports System.Windows.Forms
Imports System.Windows.Forms.Control

Public Class CDoubleBufferPanel
    Inherits System.Windows.Forms.Panel

    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.UserPaint Or _
            ControlStyles.AllPaintingInWmPaint Or _
            ControlStyles.DoubleBuffer Or _
            ControlStyles.ResizeRedraw, _
            True)
        UpdateStyles()
    End Sub

End Class
