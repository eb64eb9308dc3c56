''' <summary>
''' Dialog that shows a sweep time as a Double in a numeric up-down control and closes with OK or
''' Cancel, so the caller can check the result before reading the value.
''' </summary>
Public Class frmSetSweepTime

    Friend Property SweepTime() As Double
        Get
            Return CDbl(udSweepTime.Value)
        End Get
        Set(ByVal value As Double)

            ' Out-of-range values are ignored rather than clamped, so the control keeps its
            ' previous value; both bounds are inclusive.
            If value >= CDbl(udSweepTime.Minimum) And value <= CDbl(udSweepTime.Maximum) Then udSweepTime.Value = CDec(value)
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
