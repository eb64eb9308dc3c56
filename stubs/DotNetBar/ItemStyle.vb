' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the look of a PanelEx body or an ExpandablePanel title (Style and
' TitleStyle in the designer files), and the drawing of it.
Namespace DevComponents.DotNetBar
    Public Class ItemStyle
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BackColor2 As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public ReadOnly Property ForeColor As New ColorEx
        Public Property Border As eBorderType = eBorderType.None
        Public Property GradientAngle As Integer = 90

        ''' <summary>
        ''' Fills bounds with the BackColor1 to BackColor2 gradient, draws the border and the text
        ''' (placed by Alignment, vertically centred).
        ''' </summary>
        Friend Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal text As String, ByVal font As Font,
                         ByVal backFallback As Color, ByVal foreFallback As Color)
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return
            Dim c1 As Color = BackColor1.Resolve(backFallback)
            Dim c2 As Color = BackColor2.Resolve(c1)
            Using br As New Drawing2D.LinearGradientBrush(bounds, c1, c2, GradientAngle)
                g.FillRectangle(br, bounds)
            End Using
            Select Case Border
                Case eBorderType.SingleLine
                    Using p As New Pen(BorderColor.Resolve(SystemColors.ControlDark))
                        g.DrawRectangle(p, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
                    End Using
                Case eBorderType.RaisedInner
                    ControlPaint.DrawBorder3D(g, bounds, Border3DStyle.RaisedInner)
            End Select
            If Not String.IsNullOrEmpty(text) Then
                Using sf As New StringFormat With {.Alignment = Alignment, .LineAlignment = StringAlignment.Center,
                                                   .Trimming = StringTrimming.EllipsisCharacter, .HotkeyPrefix = Drawing.Text.HotkeyPrefix.Hide}
                    Using b As New SolidBrush(ForeColor.Resolve(foreFallback))
                        Dim r As New RectangleF(bounds.X + 4, bounds.Y, bounds.Width - 8, bounds.Height)
                        g.DrawString(text, font, b, r, sf)
                    End Using
                End Using
            End If
        End Sub
    End Class
End Namespace
