' Draws a solid red ellipse inside a panel that never paints its own background, so only the
' ellipse covers what lies behind it. CreateParams adds an extended window style bit when the
' window is created.
Imports System.ComponentModel
Public Class CMagicCircle
    Inherits System.Windows.Forms.Panel

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H20
            Return cp
        End Get
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

    End Sub

    Private Sub Class1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim brw As New System.Drawing.SolidBrush(Color.Red)
        Dim Pen As New System.Drawing.Pen(Brushes.Red)

        ' Subtracting one from Width and Height keeps the outline's right and bottom edges inside
        ' the client area.
        e.Graphics.DrawEllipse(Pen, New Rectangle(0, 0, Width - 1, Height - 1))
        e.Graphics.FillEllipse(brw, New Rectangle(0, 0, Width - 1, Height - 1))
        brw.Dispose()
        Pen.Dispose()

    End Sub
End Class
