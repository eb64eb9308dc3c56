' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a panel drawn with its Style (gradient, border and text). Only the
' members 005 sets or calls; the rest is System.Windows.Forms.Panel's.
Namespace DevComponents.DotNetBar
    Public Class PanelEx
        Inherits Panel

        Public Property CanvasColor As Color = SystemColors.Control
        Public Property ColorSchemeStyle As eDotNetBarStyle = eDotNetBarStyle.Office2010
        Public Property DisabledBackColor As Color = Color.Empty
        Public ReadOnly Property Style As New ItemStyle

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>
        ''' Browsable again (Panel hides it) because designer files set the panel's Text.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The area the body is drawn in; ExpandablePanel leaves its title bar out of it.
        ''' </summary>
        Protected Overridable ReadOnly Property BodyBounds As Rectangle
            Get
                Return ClientRectangle
            End Get
        End Property

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            Dim back As Color = If(Enabled OrElse DisabledBackColor.IsEmpty, CanvasColor, DisabledBackColor)
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            Style.Paint(e.Graphics, BodyBounds, Text, Font, back, ForeColor)
        End Sub
    End Class
End Namespace
