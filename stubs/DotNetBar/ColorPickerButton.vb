' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a button that picks a colour. A click opens a ColorDialog; the colour
' chosen becomes SelectedColor, is shown in SelectedColorImageRectangle over the button's image,
' and SelectedColorChanged is raised. Only the members 005 sets or handles.
Namespace DevComponents.DotNetBar
    Public Class ColorPickerButton
        Inherits Button

        Private _selectedColor As Color = Color.Empty
        Private _selectedColorImageRectangle As New Rectangle(2, 2, 12, 12)
        Private _textAlignment As eButtonTextAlignment = eButtonTextAlignment.Center

        Public Event SelectedColorChanged As EventHandler

        Public Property ColorTable As eButtonColor = eButtonColor.Flat
        Public Property HotTrackingStyle As eHotTrackingStyle = eHotTrackingStyle.Image
        Public Property FocusCuesEnabled As Boolean = True

        Public Property SelectedColor As Color
            Get
                Return _selectedColor
            End Get
            Set(ByVal value As Color)
                If value = _selectedColor Then Return
                _selectedColor = value
                Invalidate()
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Where the selected colour is drawn, in button coordinates.
        ''' </summary>
        Public Property SelectedColorImageRectangle As Rectangle
            Get
                Return _selectedColorImageRectangle
            End Get
            Set(ByVal value As Rectangle)
                _selectedColorImageRectangle = value
                Invalidate()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(ByVal value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property TextAlignment As eButtonTextAlignment
            Get
                Return _textAlignment
            End Get
            Set(ByVal value As eButtonTextAlignment)
                _textAlignment = value
                TextAlign = If(value = eButtonTextAlignment.Center, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft)
            End Set
        End Property

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return FocusCuesEnabled AndAlso MyBase.ShowFocusCues
            End Get
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog With {.Color = If(_selectedColor.IsEmpty, Color.Black, _selectedColor), .FullOpen = True}
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then SelectedColor = dlg.Color
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _selectedColor.IsEmpty OrElse _selectedColorImageRectangle.IsEmpty Then Return
            Using b As New SolidBrush(_selectedColor)
                e.Graphics.FillRectangle(b, _selectedColorImageRectangle)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, _selectedColorImageRectangle)
        End Sub
    End Class
End Namespace
