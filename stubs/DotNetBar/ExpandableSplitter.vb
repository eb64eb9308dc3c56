' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a splitter that resizes the control docked next to it by dragging and,
' while Expandable, collapses (hides) and expands (shows) ExpandableControl when clicked. Drawn
' with its colours (the *ColorSchemePart ones stand for system colours). Only the members 005 sets.
Namespace DevComponents.DotNetBar
    Public Class ExpandableSplitter
        Inherits Splitter

        Private _expanded As Boolean = True
        Private _expandableControl As Control
        Private _hot As Boolean
        Private _downAt As Point

        ''' <summary>
        ''' Kept for the designer files; the control is shown or hidden at once.
        ''' </summary>
        Public Property AnimationTime As Integer = 100
        Public Property Expandable As Boolean = True
        ''' <summary>
        ''' Style is stored but never read, so the drawing below depends only on the colour
        ''' properties. In DotNetBar, the splitter style picks the look.
        ''' </summary>
        Public Property Style As eSplitterStyle = eSplitterStyle.Office2007

        Public Property BackColor2 As Color = Color.Empty
        Public Property BackColor2SchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property BackColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property ExpandFillColor As Color = Color.Empty
        Public Property ExpandFillColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property ExpandLineColor As Color = Color.Empty
        Public Property ExpandLineColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property GripDarkColor As Color = Color.Empty
        Public Property GripDarkColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property GripLightColor As Color = Color.Empty
        Public Property GripLightColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property HotBackColor As Color = Color.Empty
        Public Property HotBackColor2 As Color = Color.Empty
        Public Property HotBackColor2SchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property HotBackColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property HotExpandFillColor As Color = Color.Empty
        Public Property HotExpandFillColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property HotExpandLineColor As Color = Color.Empty
        Public Property HotExpandLineColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property HotGripDarkColor As Color = Color.Empty
        Public Property HotGripDarkColorSchemePart As eColorSchemePart = eColorSchemePart.None
        Public Property HotGripLightColor As Color = Color.Empty
        Public Property HotGripLightColorSchemePart As eColorSchemePart = eColorSchemePart.None

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>
        ''' The control this splitter collapses and expands. A collapsed state set before the
        ''' control is given is applied to it then.
        ''' </summary>
        Public Property ExpandableControl As Control
            Get
                Return _expandableControl
            End Get
            Set(ByVal value As Control)
                _expandableControl = value
                If value IsNot Nothing AndAlso Not _expanded Then value.Visible = False
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                _expanded = value
                If _expandableControl IsNot Nothing Then _expandableControl.Visible = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            _downAt = e.Location
            ' Dragging resizes only an expanded control.
            If _expanded Then MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' A click (no drag) collapses or expands the control.
            If e.Button = MouseButtons.Left AndAlso Expandable AndAlso
               Math.Abs(e.X - _downAt.X) <= 2 AndAlso Math.Abs(e.Y - _downAt.Y) <= 2 Then
                Expanded = Not Expanded
            End If
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            _hot = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hot = False
            Invalidate()
        End Sub

        Private Shared Function Pick(ByVal c As Color, ByVal part As eColorSchemePart, ByVal fallback As Color) As Color
            If Not c.IsEmpty Then Return c
            Return ColorEx.SchemeColor(part, fallback)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim r As Rectangle = ClientRectangle
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim vertical As Boolean = (Dock = DockStyle.Left OrElse Dock = DockStyle.Right)
            Dim c1, c2, dark, light, fill As Color
            If _hot Then
                c1 = Pick(HotBackColor, HotBackColorSchemePart, SystemColors.ControlLight)
                c2 = Pick(HotBackColor2, HotBackColor2SchemePart, c1)
                dark = Pick(HotGripDarkColor, HotGripDarkColorSchemePart, SystemColors.ControlDark)
                light = Pick(HotGripLightColor, HotGripLightColorSchemePart, SystemColors.ControlLightLight)
                fill = Pick(HotExpandFillColor, HotExpandFillColorSchemePart, SystemColors.ControlDark)
            Else
                c1 = Pick(Color.Empty, BackColorSchemePart, BackColor)
                c2 = Pick(BackColor2, BackColor2SchemePart, c1)
                dark = Pick(GripDarkColor, GripDarkColorSchemePart, SystemColors.ControlDark)
                light = Pick(GripLightColor, GripLightColorSchemePart, SystemColors.ControlLightLight)
                fill = Pick(ExpandFillColor, ExpandFillColorSchemePart, SystemColors.ControlDark)
            End If
            Using br As New Drawing2D.LinearGradientBrush(r, c1, c2, If(vertical, 0.0F, 90.0F))
                e.Graphics.FillRectangle(br, r)
            End Using
            ' Grip: a row of dots in the middle of the splitter.
            Dim n As Integer = 9
            For i As Integer = 0 To n - 1
                Dim x, y As Integer
                If vertical Then
                    x = r.Width \ 2 - 1 : y = r.Height \ 2 - n * 2 + i * 4
                Else
                    x = r.Width \ 2 - n * 2 + i * 4 : y = r.Height \ 2 - 1
                End If
                Using b As New SolidBrush(light)
                    e.Graphics.FillRectangle(b, x + 1, y + 1, 2, 2)
                End Using
                Using b As New SolidBrush(dark)
                    e.Graphics.FillRectangle(b, x, y, 2, 2)
                End Using
            Next
            If Expandable Then
                ' An arrow at one end: it points the way a click moves the control's edge.
                Dim s As Integer = Math.Max(2, Math.Min(r.Width, r.Height) \ 2)
                Dim pts() As Point
                Dim toward As Boolean = _expanded Xor (Dock = DockStyle.Right OrElse Dock = DockStyle.Bottom)
                If vertical Then
                    Dim cx As Integer = r.Width \ 2, cy As Integer = 12
                    pts = If(toward, {New Point(cx + s \ 2, cy - s), New Point(cx - s \ 2, cy), New Point(cx + s \ 2, cy + s)},
                                     {New Point(cx - s \ 2, cy - s), New Point(cx + s \ 2, cy), New Point(cx - s \ 2, cy + s)})
                Else
                    Dim cx As Integer = 12, cy As Integer = r.Height \ 2
                    pts = If(toward, {New Point(cx - s, cy + s \ 2), New Point(cx, cy - s \ 2), New Point(cx + s, cy + s \ 2)},
                                     {New Point(cx - s, cy - s \ 2), New Point(cx, cy + s \ 2), New Point(cx + s, cy - s \ 2)})
                End If
                Using b As New SolidBrush(fill)
                    e.Graphics.FillPolygon(b, pts)
                End Using
                Using p As New Pen(Pick(If(_hot, HotExpandLineColor, ExpandLineColor),
                                        If(_hot, HotExpandLineColorSchemePart, ExpandLineColorSchemePart), SystemColors.ControlText))
                    e.Graphics.DrawPolygon(p, pts)
                End Using
            End If
        End Sub
    End Class
End Namespace
