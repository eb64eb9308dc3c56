''' <summary>
''' Sets the control to paint entirely by itself, double-buffered, and to redraw whenever it
''' resizes.
''' </summary>
Public Class UPanel

  Public Sub New()

    MyBase.ResizeRedraw = True
    MyBase.DoubleBuffered = True

    SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw, True)
    UpdateStyles()

  End Sub


End Class
