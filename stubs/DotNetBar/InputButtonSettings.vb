' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the settings of a button of a DoubleInput (ButtonCustom, ButtonFreeText).
' ButtonCustom's Visible, Text and Tooltip show a button that raises DoubleInput.ButtonCustomClick.
Namespace DevComponents.Editors
    Public Class InputButtonSettings
        Private _text As String = ""
        Private _tooltip As String = ""
        Private _visible As Boolean

        ''' <summary>
        ''' Raised when Text, Tooltip or Visible changes, so the DoubleInput shows the change.
        ''' </summary>
        Friend Event Changed As EventHandler

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(ByVal value As String)
                _tooltip = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Checked As Boolean
        Public Property Shortcut As DevComponents.DotNetBar.eShortcut = DevComponents.DotNetBar.eShortcut.None
    End Class
End Namespace
