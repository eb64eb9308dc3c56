' A Panel that turns on double buffering and user painting in its constructor and repaints its
' whole area on every resize.
Imports System.Windows.Forms

Public Class CDoubleBufferPanel
    Inherits System.Windows.Forms.Panel

    Public Sub New()

        Me.DoubleBuffered = True

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.ResizeRedraw _
                 Or ControlStyles.UserPaint _
                 Or ControlStyles.DoubleBuffer, True)

        Me.UpdateStyles()
    End Sub
End Class
