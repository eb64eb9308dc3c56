' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a numeric input. Value is kept within MinValue..MaxValue and shown with
' DisplayFormat; typed text becomes the Value on Enter or on leaving the box (at every key when
' ValueChangedTrigger is KeyPress); the up/down arrows (ShowUpDown) step it by Increment; each
' change raises ValueChanged. ButtonCustom, when Visible, shows a button that raises
' ButtonCustomClick. Only the members 005 sets, calls or handles.
Namespace DevComponents.Editors
    Public Class DoubleInput
        Inherits UserControl
        Implements System.ComponentModel.ISupportInitialize

        Private WithEvents _box As New TextBox With {.BorderStyle = BorderStyle.None, .Dock = DockStyle.Fill}
        Private WithEvents _spin As New VScrollBar With {.Dock = DockStyle.Right, .Width = 16, .Minimum = 0, .Maximum = 2,
                                                          .LargeChange = 1, .SmallChange = 1, .Value = 1, .Visible = False}
        Private WithEvents _custom As New Button With {.Dock = DockStyle.Right, .Visible = False, .FlatStyle = FlatStyle.System}
        Private ReadOnly _tip As New ToolTip
        Private _value As Double
        Private _minValue As Double = Double.MinValue
        Private _maxValue As Double = Double.MaxValue
        Private _displayFormat As String = ""
        Private _initializing As Boolean
        Private _showingValue As Boolean

        Public Event ValueChanged As EventHandler
        Public Event ButtonCustomClick As EventHandler

        Public Property Increment As Double = 1
        ''' <summary>
        ''' AllowEmptyState is stored but never read, so text that is no number always puts the last
        ''' Value back and the box cannot be left empty. DotNetBar lets the input stay empty when
        ''' this is True.
        ''' </summary>
        Public Property AllowEmptyState As Boolean = True
        Public Property FreeTextEntryMode As Boolean
        Public Property ValueChangedTrigger As eTriggerType = eTriggerType.Update
        Public ReadOnly Property BackgroundStyle As New DevComponents.DotNetBar.ElementStyle
        ''' <summary>
        ''' ButtonCalculator is only stored and no button is ever shown for it in this stub. In
        ''' DotNetBar, a visible calculator button opens a pop-up calculator.
        ''' </summary>
        Public ReadOnly Property ButtonCalculator As New CalculatorButtonSettings
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings

        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
            BackColor = SystemColors.Window
            Controls.Add(_box)
            Controls.Add(_custom)
            Controls.Add(_spin)
            AddHandler ButtonCustom.Changed, AddressOf ButtonCustom_Changed
            ShowValue()
        End Sub

        Public Property Value As Double
            Get
                Return _value
            End Get
            Set(ByVal v As Double)
                SetValue(v, True)
            End Set
        End Property

        Public Property MinValue As Double
            Get
                Return _minValue
            End Get
            Set(ByVal v As Double)
                _minValue = v
                If Not _initializing AndAlso _value < v Then SetValue(v, True)
            End Set
        End Property

        Public Property MaxValue As Double
            Get
                Return _maxValue
            End Get
            Set(ByVal v As Double)
                _maxValue = v
                If Not _initializing AndAlso _value > v Then SetValue(v, True)
            End Set
        End Property

        Public Property DisplayFormat As String
            Get
                Return _displayFormat
            End Get
            Set(ByVal v As String)
                _displayFormat = v
                ShowValue()
            End Set
        End Property

        Public Property ShowUpDown As Boolean
            Get
                Return _spin.Visible
            End Get
            Set(ByVal v As Boolean)
                _spin.Visible = v
            End Set
        End Property

        Public Property IsInputReadOnly As Boolean
            Get
                Return _box.ReadOnly
            End Get
            Set(ByVal v As Boolean)
                _box.ReadOnly = v
                _spin.Enabled = Not v
                _box.BackColor = SystemColors.Window
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            _initializing = False
            SetValue(_value, False)
            ShowValue()
        End Sub

        ''' <summary>
        ''' Stores v limited to MinValue..MaxValue (not while the designer initializes), shows it
        ''' when showText and raises ValueChanged when it changed.
        ''' </summary>
        Private Sub SetValue(ByVal v As Double, ByVal showText As Boolean)
            If Not _initializing Then v = Math.Min(Math.Max(v, _minValue), _maxValue)
            Dim changed As Boolean = (v <> _value)
            _value = v
            If showText Then ShowValue()
            If changed AndAlso Not _initializing Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ShowValue()
            _showingValue = True
            _box.Text = If(String.IsNullOrEmpty(_displayFormat), _value.ToString(Globalization.CultureInfo.CurrentCulture),
                           _value.ToString(_displayFormat, Globalization.CultureInfo.CurrentCulture))
            _showingValue = False
        End Sub

        ''' <summary>
        ''' Takes the typed text as the Value; text that is no number puts the Value back.
        ''' </summary>
        Private Sub CommitText()
            Dim v As Double
            If Double.TryParse(_box.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, v) Then
                SetValue(v, True)
            Else
                ShowValue()
            End If
        End Sub

        Private Sub _box_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _box.TextChanged
            If _showingValue OrElse ValueChangedTrigger <> eTriggerType.KeyPress Then Return
            Dim v As Double
            If Double.TryParse(_box.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, v) AndAlso
               v >= _minValue AndAlso v <= _maxValue Then
                SetValue(v, False)
            End If
        End Sub

        Private Sub _box_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _box.KeyDown
            Select Case e.KeyCode
                Case Keys.Enter
                    CommitText()
                    e.SuppressKeyPress = True
                Case Keys.Up
                    If Not _box.ReadOnly Then SetValue(_value + Increment, True)
                    e.Handled = True
                Case Keys.Down
                    If Not _box.ReadOnly Then SetValue(_value - Increment, True)
                    e.Handled = True
            End Select
        End Sub

        Private Sub _box_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles _box.Leave
            If Not _box.ReadOnly Then CommitText()
        End Sub

        Private Sub _spin_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles _spin.Scroll
            ' The scroll bar's top arrow (a decrement of the bar) steps the Value up.
            If e.Type = ScrollEventType.SmallDecrement OrElse e.Type = ScrollEventType.LargeDecrement Then
                SetValue(_value + Increment, True)
            ElseIf e.Type = ScrollEventType.SmallIncrement OrElse e.Type = ScrollEventType.LargeIncrement Then
                SetValue(_value - Increment, True)
            End If
            e.NewValue = 1
        End Sub

        Private Sub _custom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _custom.Click
            RaiseEvent ButtonCustomClick(Me, EventArgs.Empty)
        End Sub

        Private Sub ButtonCustom_Changed(ByVal sender As Object, ByVal e As EventArgs)
            _custom.Text = ButtonCustom.Text
            _custom.Visible = ButtonCustom.Visible
            _custom.Width = TextRenderer.MeasureText(ButtonCustom.Text, Font).Width + 10
            _tip.SetToolTip(_custom, ButtonCustom.Tooltip)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If _box.ReadOnly Then Return
            SetValue(_value + Math.Sign(e.Delta) * Increment, True)
        End Sub
    End Class
End Namespace
