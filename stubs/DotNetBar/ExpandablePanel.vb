' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a PanelEx with a title bar that expands and collapses the panel.
' Collapsed, only the title bar (TitleHeight) shows; expanded, the panel takes the height of
' ExpandedBounds again. A click on the title bar toggles it while ExpandButtonVisible is True.
' Only the members 005 sets or calls.
Namespace DevComponents.DotNetBar
    Public Class ExpandablePanel
        Inherits PanelEx

        Private _expanded As Boolean = True
        Private _expandedBounds As Rectangle = Rectangle.Empty
        Private _titleHeight As Integer = 26
        Private _titleText As String = ""
        Private _expandButtonVisible As Boolean = True
        Private ReadOnly _hiddenByCollapse As New List(Of Control)

        ''' <summary>
        ''' Kept for the designer files; the panel changes its height at once.
        ''' </summary>
        Public Property AnimationTime As Integer = 100
        Public Property HideControlsWhenCollapsed As Boolean = False
        Public ReadOnly Property TitleStyle As New ItemStyle

        Public Property TitleText As String
            Get
                Return _titleText
            End Get
            Set(ByVal value As String)
                _titleText = value
                Invalidate()
            End Set
        End Property

        Public Property TitleHeight As Integer
            Get
                Return _titleHeight
            End Get
            Set(ByVal value As Integer)
                _titleHeight = Math.Max(0, value)
                If Not _expanded Then Height = _titleHeight
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Public Property ExpandButtonVisible As Boolean
            Get
                Return _expandButtonVisible
            End Get
            Set(ByVal value As Boolean)
                _expandButtonVisible = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Bounds the panel takes when expanded; kept up to date while it is expanded.
        ''' </summary>
        Public Property ExpandedBounds As Rectangle
            Get
                Return _expandedBounds
            End Get
            Set(ByVal value As Rectangle)
                _expandedBounds = value
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                If value = _expanded Then Return
                _expanded = value
                If value Then
                    For Each c As Control In _hiddenByCollapse
                        c.Visible = True
                    Next
                    _hiddenByCollapse.Clear()
                    If _expandedBounds.Height > _titleHeight Then Height = _expandedBounds.Height
                Else
                    _expandedBounds = Bounds
                    If HideControlsWhenCollapsed Then
                        For Each c As Control In Controls
                            If c.Visible Then
                                _hiddenByCollapse.Add(c)
                                c.Visible = False
                            End If
                        Next
                    End If
                    Height = _titleHeight
                End If
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property TitleBounds As Rectangle
            Get
                Return New Rectangle(0, 0, ClientSize.Width, _titleHeight)
            End Get
        End Property

        Protected Overrides ReadOnly Property BodyBounds As Rectangle
            Get
                Return New Rectangle(0, _titleHeight, ClientSize.Width, Math.Max(0, ClientSize.Height - _titleHeight))
            End Get
        End Property

        ''' <summary>
        ''' Docked child controls are laid out below the title bar.
        ''' </summary>
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim r As Rectangle = MyBase.DisplayRectangle
                Return New Rectangle(r.X, r.Y + _titleHeight, r.Width, Math.Max(0, r.Height - _titleHeight))
            End Get
        End Property

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            If _expanded AndAlso Height > _titleHeight Then _expandedBounds = Bounds
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _titleHeight <= 0 Then Return
            Dim tb As Rectangle = TitleBounds
            TitleStyle.Paint(e.Graphics, tb, _titleText, Font, SystemColors.Control, SystemColors.ControlText)
            If _expandButtonVisible Then
                ' A chevron at the right end of the title: pointing up when a click collapses.
                Dim cx As Integer = tb.Right - tb.Height \ 2
                Dim cy As Integer = tb.Height \ 2
                Dim s As Integer = Math.Max(2, tb.Height \ 6)
                Dim pts() As Point
                If _expanded Then
                    pts = {New Point(cx - s, cy + s \ 2), New Point(cx, cy - s \ 2), New Point(cx + s, cy + s \ 2)}
                Else
                    pts = {New Point(cx - s, cy - s \ 2), New Point(cx, cy + s \ 2), New Point(cx + s, cy - s \ 2)}
                End If
                Using p As New Pen(TitleStyle.ForeColor.Resolve(SystemColors.ControlText), 2)
                    e.Graphics.DrawLines(p, pts)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button = MouseButtons.Left AndAlso _expandButtonVisible AndAlso e.Y < _titleHeight Then
                Expanded = Not Expanded
            End If
        End Sub
    End Class
End Namespace
