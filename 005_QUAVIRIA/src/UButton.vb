' Draws a rounded-rectangle button entirely in its Paint handler. On each paint it rebuilds an
' outline path from the client size and the radius settings. It then fills that path with a
' vertical gradient chosen by state (disabled, pressed, hovered or normal), draws the border, and
' places the measured text by the chosen alignment. The mouse handlers track capture and hover and
' request a repaint. Most property setters store a value and invalidate, so every visual change
' appears only through the next Paint.
Imports System.Drawing.Drawing2D
Public Class UButton

#Region "Constants"
    ''' <summary>
    ''' Pixel distance that Paint shifts the outline right and down, then back up and left, to draw
    ''' the pressed look while the mouse is captured.
    ''' </summary>
    Private Const BUTTON_DOWN_OFFSET As Single = 1.0F

    'Button corner radius limits
    Private Const MAX_PERCENT_RADIUS As Integer = 50
    ''' <summary>
    ''' Percent limits bound CornerRadiusPerCent. The percent is taken of client height, so 50
    ''' already gives a half-height radius, the largest that RadiusInPixels allows.
    ''' </summary>
    Private Const MIN_PERCENT_RADIUS As Integer = 0
    Private Const DEFAULT_PERCENT_RADIUS As Integer = 10

    ''' <summary>
    ''' Pixel limits bound CornerRadiusPixels only; RadiusInPixels still caps the result at half the
    ''' shorter client side.
    ''' </summary>
    Private Const MAX_PIXEL_RADIUS As Integer = 1000
    Private Const MIN_PIXEL_RADIUS As Integer = 0
    Private Const DEFAULT_PIXEL_RADIUS As Integer = 10

    ''' <summary>
    ''' An instance field despite the constant-style name; it only seeds _textAlignment.
    ''' </summary>
    Private DEFAULT_CONTENT_ALIGNMENT As ContentAlignment = ContentAlignment.MiddleCenter
#End Region

#Region "Enumeration of Corner Radius"
    ''' <summary>
    ''' Selects which stored value RadiusInPixels reads: _radiusPixels directly, or _radiusPerCent
    ''' scaled by client height.
    ''' </summary>
    Public Enum RadiusType
        PIXELS
        PERCENT
    End Enum
#End Region

#Region "Class Level (Module, Member, Private) Variables"
    ''' <summary>
    ''' The closed rounded-rectangle path, owned by the control. BuildOutline disposes and recreates
    ''' it on every paint, and Paint also translates it in place while the button is pressed.
    ''' </summary>
    Private _outline As GraphicsPath

    Private _buttonActiveBorderColor As Color = Color.FromKnownColor(KnownColor.ActiveBorder)
    Private _buttonInactiveBorderColor As Color = Color.FromKnownColor(KnownColor.ControlDark)

    Private _buttonBackColor As Color = Color.FromKnownColor(KnownColor.ButtonFace)
    Private _buttonDownBackColor As Color = Color.FromKnownColor(KnownColor.ControlLight)
    Private _buttonRollOverBackColor As Color = Color.FromKnownColor(KnownColor.ControlLightLight)
    Private _buttonDisabledBackColor As Color = Color.FromKnownColor(KnownColor.ButtonFace)

    Private _buttonDisabledTextColor As Color = Color.FromKnownColor(KnownColor.ControlDark)

    ''' <summary>
    ''' Off by default, so the hover color and _mouseIsIn have no effect until this is enabled.
    ''' </summary>
    Private _buttonRollOverEnabled As Boolean = False

    Private _radiusType As RadiusType = RadiusType.PIXELS
    Private _radiusPixels As Integer = DEFAULT_PIXEL_RADIUS
    Private _radiusPerCent As Integer = DEFAULT_PERCENT_RADIUS

    Private _textAlignment As ContentAlignment = DEFAULT_CONTENT_ALIGNMENT
    Private _buttonText As String

    Private _buttonTextColor As Color = Color.Black

    Private _buttonGradientPerCent As Integer

    ''' <summary>
    ''' Set by MouseEnter and cleared by MouseLeave; it is read only when rollover is enabled and
    ''' the mouse is not captured.
    ''' </summary>
    Private _mouseIsIn As Boolean = False

#End Region

#Region "Class Level (Module, Member, Private) Methods"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region
#Region "Class Level (Module, Member, Private) Properties"

#Region "Colors"
    ''' <summary>
    ''' Colors are used only at paint time, so each setter stores the value and invalidates the
    ''' whole client area. GetPen picks the active border color when the control has focus and the
    ''' inactive one otherwise.
    ''' </summary>
    Public Property ButtonActiveBorderColor() As Color
        Get
            Return _buttonActiveBorderColor
        End Get
        Set(ByVal value As Color)
            _buttonActiveBorderColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
    Public Property ButtonInactiveBorderColor() As Color
        Get
            Return _buttonInactiveBorderColor
        End Get
        Set(ByVal value As Color)
            _buttonInactiveBorderColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property

    ''' <summary>
    ''' Top color of the normal fill; GetGradientBrush derives the bottom color as 75% of each
    ''' channel.
    ''' </summary>
    Public Property ButtonBackColor() As Color
        Get
            Return _buttonBackColor
        End Get
        Set(ByVal value As Color)
            _buttonBackColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
    ''' <summary>
    ''' Fill used while the mouse is captured, that is, between MouseDown and MouseUp.
    ''' </summary>
    Public Property ButtonDownBackColor() As Color
        Get
            Return _buttonDownBackColor
        End Get
        Set(ByVal value As Color)
            _buttonDownBackColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
    Public Property ButtonRollOverBackColor() As Color
        Get
            Return _buttonRollOverBackColor
        End Get
        Set(ByVal value As Color)
            _buttonRollOverBackColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
    ''' <summary>
    ''' Used at both ends of the gradient when the control is disabled, which gives a flat fill.
    ''' </summary>
    Public Property ButtonDisabledBackColor() As Color
        Get
            Return _buttonDisabledBackColor
        End Get
        Set(ByVal value As Color)
            _buttonDisabledBackColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property

    Public Property ButtonDisabledTextColor() As Color
        Get
            Return _buttonDisabledTextColor
        End Get
        Set(ByVal value As Color)
            _buttonDisabledTextColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property

    ''' <summary>
    ''' Toggling this changes which fill GetGradientBrush picks while the pointer is over an idle
    ''' button.
    ''' </summary>
    Public Property ButtonRollOverEnabled() As Boolean
        Get
            Return _buttonRollOverEnabled
        End Get
        Set(ByVal value As Boolean)
            _buttonRollOverEnabled = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property

#End Region
#Region "Corner Radius"
    ''' <summary>
    ''' Switching the type keeps both stored radii, so switching back restores the earlier value.
    ''' </summary>
    Public Property CornerRadiusType() As RadiusType
        Get
            Return _radiusType
        End Get
        Set(ByVal value As RadiusType)
            _radiusType = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property

    ''' <summary>
    ''' Values outside 0 to 1000 are silently ignored: the old radius stays and no repaint is
    ''' requested. For example, setting 1200 leaves the current value unchanged.
    ''' </summary>
    Public Property CornerRadiusPixels() As Integer
        Get
            Return _radiusPixels
        End Get
        Set(ByVal value As Integer)
            If value >= MIN_PIXEL_RADIUS And value <= MAX_PIXEL_RADIUS Then
                _radiusPixels = value
                Me.Invalidate(Me.ClientRectangle)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same silent rejection as the pixel radius, with the range 0 to 50.
    ''' </summary>
    Public Property CornerRadiusPerCent() As Integer
        Get
            Return _radiusPerCent
        End Get
        Set(ByVal value As Integer)
            If value >= MIN_PERCENT_RADIUS And value <= MAX_PERCENT_RADIUS Then
                _radiusPerCent = value
                Me.Invalidate(Me.ClientRectangle)
            End If
        End Set
    End Property
#End Region

#Region "Font Color"
    ''' <summary>
    ''' TextOrigin maps each of the nine ContentAlignment values to a drawing point.
    ''' </summary>
    Public Property TextAlignment() As ContentAlignment
        Get
            Return _textAlignment
        End Get
        Set(ByVal value As ContentAlignment)
            _textAlignment = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
    Public Property ButtonText() As String
        Get
            Return _buttonText
        End Get
        Set(ByVal value As String)
            _buttonText = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
    Public Property ButtonTextColor() As Color
        Get
            Return _buttonTextColor
        End Get
        Set(ByVal value As Color)
            _buttonTextColor = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property
#End Region

    'Can range from 0 to 100
    Public Property ButtonGradientPerCent() As Integer
        Get
            Return _buttonGradientPerCent
        End Get
        Set(ByVal value As Integer)
            If value >= 0 And value <= 100 Then
                _buttonGradientPerCent = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Overridden only to invalidate, because Paint measures and draws the text with Me.Font.
    ''' </summary>
    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            Me.Invalidate(Me.ClientRectangle)
        End Set
    End Property

#End Region
#Region "Class Level (Module, Member, Private) Functions"
    ''' <summary>
    ''' Gives the radius used by both BuildOutline and TextOrigin, so the corners and the left text
    ''' gutter always agree.
    ''' </summary>
    Private Function RadiusInPixels() As Integer
        'Given the radius type return the radius in pixels
        Dim thisRadius As Integer = _radiusPixels
        Dim rectCtrl As Rectangle

        If _radiusType = RadiusType.PERCENT Then
            rectCtrl = Me.ClientRectangle
            ' The product is a Double, and assigning it to an Integer rounds it. For example,
            ' height 30 at 10% gives 3.
            thisRadius = rectCtrl.Height * (_radiusPerCent / 100)
        End If

        ' Caps the radius at half of the shorter side so opposite corners cannot overlap. For
        ' example, width 15, height 30 and pixel radius 10 give 7.5, which rounds to 8 on
        ' assignment.
        If Me.ClientRectangle.Width < Me.ClientRectangle.Height Then
            If thisRadius > (Me.ClientRectangle.Width / 2) Then
                thisRadius = Me.ClientRectangle.Width / 2
            End If
        Else
            If thisRadius > (Me.ClientRectangle.Height / 2) Then
                thisRadius = Me.ClientRectangle.Height / 2
            End If
        End If

        Return thisRadius
    End Function

#End Region
#Region "Class Level (Module, Member, Private) Subs"

    ''' <summary>
    ''' Traces the outline clockwise: four quarter arcs, starting at the top-left corner, joined by
    ''' straight edges. Right - 1 and Height - 1 keep the path on the last pixel column and row
    ''' inside the client area.
    ''' </summary>
    Private Sub BuildOutline()
        'Reset the outline
        If Not IsNothing(_outline) Then
            _outline.Dispose()
        End If
        _outline = New GraphicsPath

        'Create elliptical corners are twice the radius
        Dim cornerTotalSize = RadiusInPixels()
        ' At least 1, so a zero radius still yields a one-pixel arc box and nearly square corners.
        Dim cornerDiameter As Integer = Math.Max(1, 2 * cornerTotalSize)

        'Top left corner
        _outline.AddArc(New Rectangle(Me.ClientRectangle.Left, Me.ClientRectangle.Top, _
            cornerDiameter, cornerDiameter), _
            180, 90)
        ' GDI+ arc angles run clockwise from the positive x-axis, so 180 to 270 is the top-left
        ' quarter. Each line joins where the previous arc ends.
        _outline.AddLine(Me.ClientRectangle.Left + cornerTotalSize, Me.ClientRectangle.Top, _
            Me.ClientRectangle.Right - 1 - cornerTotalSize, Me.ClientRectangle.Top)

        'Top Right Corner
        _outline.AddArc(New Rectangle(Me.ClientRectangle.Right - cornerDiameter - 1, Me.ClientRectangle.Top, _
            cornerDiameter, cornerDiameter), _
            270, 90)
        ' Right edge, from below the top-right arc down to above the bottom-right arc.
        _outline.AddLine(Me.ClientRectangle.Right - 1, Me.ClientRectangle.Top + cornerTotalSize, _
            Me.ClientRectangle.Right - 1, Me.ClientRectangle.Height - cornerTotalSize - 1)

        'Bottom right corner
        _outline.AddArc(New Rectangle(Me.ClientRectangle.Right - cornerDiameter - 1, Me.ClientRectangle.Height - cornerDiameter - 1, _
            cornerDiameter, cornerDiameter), _
            0, 90)
        ' The bottom edge is added left to right although the figure travels right to left.
        ' Segments in one figure are joined end to start, so the shape stays closed.
        _outline.AddLine(Me.ClientRectangle.Left + cornerTotalSize, Me.ClientRectangle.Height - 1, _
            Me.ClientRectangle.Right - cornerTotalSize, Me.ClientRectangle.Height - 1)

        'Bottom left corner
        _outline.AddArc(New Rectangle(Me.ClientRectangle.Left, Me.ClientRectangle.Height - cornerDiameter - 1, _
            cornerDiameter, cornerDiameter), _
            90, 90)
        _outline.AddLine(Me.ClientRectangle.Left, Me.ClientRectangle.Height - cornerTotalSize - 1, _
            Me.ClientRectangle.Left, Me.ClientRectangle.Top + cornerTotalSize)

        ' Joins the last edge back to the first arc, so FillPath and SetClip treat the path as one
        ' closed region.
        _outline.CloseFigure()
    End Sub
    ''' <summary>
    ''' Focus alone chooses the border color; pressed and hover states do not affect it.
    ''' </summary>
    Private Function GetPen() As Pen
        If Me.Focused Then
            Return New Pen(_buttonActiveBorderColor, -1)
        Else
            Return New Pen(_buttonInactiveBorderColor, -1)
        End If
    End Function
    ''' <summary>
    ''' Capture takes priority, then hover when rollover is enabled, otherwise the normal back
    ''' color.
    ''' </summary>
    Private Function GetBrush() As Brush
        If MyBase.Capture Then
            Return New SolidBrush(_buttonDownBackColor)
        Else
            If _buttonRollOverEnabled Then
                If _mouseIsIn Then
                    Return New SolidBrush(_buttonRollOverBackColor)
                Else
                    Return New SolidBrush(_buttonBackColor)
                End If
            Else
                Return New SolidBrush(_buttonBackColor)
            End If
        End If
    End Function
    ''' <summary>
    ''' Priority is disabled, then captured, then hovered (only with rollover enabled), then normal.
    ''' The gradient runs top to bottom over the client rectangle, from the chosen color to 75% of
    ''' each of its channels. For example, 200,100,40 ends at 150,75,30.
    ''' </summary>
    Private Function GetGradientBrush() As LinearGradientBrush
        Dim gradientEndColor As Color

        If Me.Enabled Then
            If MyBase.Capture Then
                ' A byte times 0.75 stays within 0 to 255, and the Double is rounded when passed
                ' to FromArgb. Alpha is forced to opaque.
                gradientEndColor = Color.FromArgb(255, _buttonDownBackColor.R * 0.75, _buttonDownBackColor.G * 0.75, _buttonDownBackColor.B * 0.75)
                Return (New LinearGradientBrush(Me.ClientRectangle, _buttonDownBackColor, gradientEndColor, _
                    LinearGradientMode.Vertical))
            Else
                If _buttonRollOverEnabled Then
                    If _mouseIsIn Then
                        gradientEndColor = Color.FromArgb(255, _buttonRollOverBackColor.R * 0.75, _buttonRollOverBackColor.G * 0.75, _buttonRollOverBackColor.B * 0.75)
                        Return (New LinearGradientBrush(Me.ClientRectangle, _buttonRollOverBackColor, gradientEndColor, _
                            LinearGradientMode.Vertical))
                    Else
                        gradientEndColor = Color.FromArgb(255, _buttonBackColor.R * 0.75, _buttonBackColor.G * 0.75, _buttonBackColor.B * 0.75)
                        Return (New LinearGradientBrush(Me.ClientRectangle, _buttonBackColor, gradientEndColor, _
                            LinearGradientMode.Vertical))
                    End If
                Else
                    gradientEndColor = Color.FromArgb(255, _buttonBackColor.R * 0.75, _buttonBackColor.G * 0.75, _buttonBackColor.B * 0.75)
                    Return (New LinearGradientBrush(Me.ClientRectangle, _buttonBackColor, gradientEndColor, _
                        LinearGradientMode.Vertical))
                End If
            End If
        Else
            Return (New LinearGradientBrush(Me.ClientRectangle, _buttonDisabledBackColor, _buttonDisabledBackColor, _
                LinearGradientMode.Vertical))
        End If
    End Function
    ''' <summary>
    ''' Computes the text's top-left point for the current alignment, with every case offset by 1
    ''' pixel. For example, width 100, height 30 and text 40 by 14 at MiddleCenter give (31, 8.5).
    ''' </summary>
    Private Function TextOrigin(ByVal textSize As SizeF) As PointF
        'where to put the origin
        Dim leftGutter As Single = Me.ClientRectangle.Left + RadiusInPixels()
        Dim centerX As Single = (Me.ClientRectangle.Width / 2) - (textSize.Width / 2)
        Dim rightGutter As Single = Me.ClientRectangle.Width - textSize.Width

        Dim topGutter As Single = Me.ClientRectangle.Top
        ' Uses Height - 1 to match the outline's bottom row drawn by BuildOutline.
        Dim centerY As Single = ((Me.ClientRectangle.Height - 1) / 2) - (textSize.Height / 2)
        Dim bottomGutter As Single = Me.ClientRectangle.Height - textSize.Height

        Select Case _textAlignment
            Case ContentAlignment.TopLeft : Return New PointF(leftGutter + 1, topGutter + 1)
            Case ContentAlignment.TopCenter : Return New PointF(centerX + 1, topGutter + 1)
            Case ContentAlignment.TopRight : Return New PointF(rightGutter + 1, topGutter + 1)
            Case ContentAlignment.MiddleLeft : Return New PointF(leftGutter + 1, centerY + 1)
            Case ContentAlignment.MiddleCenter : Return New PointF(centerX + 1, centerY + 1)
            Case ContentAlignment.MiddleRight : Return New PointF(rightGutter + 1, centerY + 1)
            Case ContentAlignment.BottomLeft : Return New PointF(leftGutter + 1, bottomGutter + 1)
            Case ContentAlignment.BottomCenter : Return New PointF(centerX + 1, bottomGutter + 1)
            Case ContentAlignment.BottomRight : Return New PointF(rightGutter + 1, bottomGutter + 1)
        End Select
    End Function
    ''' <summary>
    ''' Enabled state alone picks the text color; pressed and hover states do not change it.
    ''' </summary>
    Private Function GetTextBrush() As Brush
        If Me.Enabled Then
            Return New SolidBrush(_buttonTextColor)
        Else
            Return New SolidBrush(_buttonDisabledTextColor)
        End If
    End Function

    Private Sub UserControl1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'The user control on the form is always painted
        'This means that if you have done a java like flicking of the button then 
        'if the user opens pictures then it causes child/parent redraws 
        '(think that you have two identical buttoned panels over each other and a picture reveals itself 
        'through the button area) then it shows on the screen because we have not declared the button to be 
        'double buffered)

        If Not Me.DoubleBuffered Then
            ' Turned on during the first paint, so later repaints are buffered.
            Me.DoubleBuffered = True
        End If

        'Default units are points, but we will use pixels
        e.Graphics.PageUnit = GraphicsUnit.Pixel

        'Set out path
        BuildOutline()

        'Set the clipping region to the button outline so we can exclude background for faint edge pixels that don't get painted in
        'anti-alias mode
        e.Graphics.SetClip(_outline)

        'Get the outline pen
        Dim buttonPen As Pen = GetPen()

        'Get the fill brush
        Dim fillBrush As LinearGradientBrush = GetGradientBrush()

        'Restore clipping region to total display area
        e.Graphics.SetClip(Me.ClientRectangle)

        'To get nice antialiasing
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        'Is it down and gradient?
        If Me.Capture Then
            'Draw the button as down offset
            e.Graphics.FillPath(fillBrush, _outline)
            ' Pressed state: the fill and border are first drawn at the resting position.
            e.Graphics.DrawPath(buttonPen, _outline)

            ' The outline is shifted by the offset and its border drawn again, so a doubled edge
            ' suggests the pressed button.
            Dim buttonDownMatrix As Matrix = New Matrix
            buttonDownMatrix.Translate(BUTTON_DOWN_OFFSET, BUTTON_DOWN_OFFSET)
            _outline.Transform(buttonDownMatrix)
            buttonDownMatrix.Dispose()
            e.Graphics.SetClip(_outline)
            e.Graphics.DrawPath(buttonPen, _outline)
            e.Graphics.SetClip(Me.ClientRectangle)

            'Rebuild the outline
            BuildOutline()
            Dim buttonUpMatrix As Matrix = New Matrix
            buttonUpMatrix.Translate(-BUTTON_DOWN_OFFSET, -BUTTON_DOWN_OFFSET)
            e.Graphics.SetClip(_outline)
            _outline.Transform(buttonUpMatrix)
            buttonUpMatrix.Dispose()

            e.Graphics.SetClip(Me.ClientRectangle)

            'Draw the shadowing
            buttonPen.Dispose()
            buttonPen = New Pen(Brushes.White)
            e.Graphics.DrawPath(buttonPen, _outline)
        Else
            e.Graphics.FillPath(fillBrush, _outline)
        End If

        ' In the normal state this is the only border, colored by focus. In the pressed state it
        ' repeats the white highlight.
        e.Graphics.DrawPath(buttonPen, _outline)

        Dim textBrush As Brush = GetTextBrush()

        'Measure the text
        Dim textOrigin As PointF = Me.TextOrigin(e.Graphics.MeasureString(_buttonText, Me.Font))
        e.Graphics.DrawString(_buttonText, Me.Font, textBrush, textOrigin)
        ' Brushes and pens are created fresh on every paint and disposed here, after their last
        ' use.
        textBrush.Dispose()

        'Dispose of resources
        fillBrush.Dispose()
        buttonPen.Dispose()
    End Sub

    Private Sub UserControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' While captured, mouse input keeps coming to this control even outside its bounds. Paint
        ' and GetGradientBrush read Capture to choose the pressed look.
        MyBase.Capture = True
        Me.Invalidate(Me.ClientRectangle)
    End Sub

    Private Sub UserControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Releasing capture returns the next paint to the normal or hover look.
        MyBase.Capture = False
        Me.Invalidate(Me.ClientRectangle)
    End Sub

    Private Sub UserControl1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The outline depends on the client size, so a resize must repaint to rebuild it.
        Me.Invalidate(Me.ClientRectangle)
    End Sub

    Private Sub UserControl1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ' The hover flag is kept even when rollover is off, so enabling rollover later shows the
        ' correct state.
        _mouseIsIn = False
        Me.Invalidate(Me.ClientRectangle)
    End Sub

    Private Sub UserControl1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        _mouseIsIn = True
        Me.Invalidate(Me.ClientRectangle)
    End Sub

#End Region

End Class
