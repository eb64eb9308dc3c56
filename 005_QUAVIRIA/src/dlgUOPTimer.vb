''' <summary>
''' Sets the length of a timed UOP session in seconds (0.001 to 86400, three decimals).
''' </summary>
Public Class dlgUOPTimer

    Friend Property UOPTimer() As Double
        Get
            ' Converts the spin box's Decimal to Double; the Setup menu's handler then rounds it
            ' to whole seconds.
            Return CDbl(udUOPTimer.Value)
        End Get
        Set(ByVal value As Double)
            ' Out-of-range values are dropped rather than clamped, so the box keeps its previous
            ' value; NaN also fails both tests.
            If value >= CDbl(udUOPTimer.Minimum) And value <= CDbl(udUOPTimer.Maximum) Then udUOPTimer.Value = CDec(value)
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Callers read UOPTimer only when ShowDialog returns OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
