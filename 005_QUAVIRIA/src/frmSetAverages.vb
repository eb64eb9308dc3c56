''' <summary>
''' Dialog for the number of averages (1 to 1024). Averages reads NaN when the entry is not a
''' number in that range; the callers then show their own error message.
''' </summary>
Public Class frmSetAverages

    Private Const MIN_AVERAGES As Double = 1
    Private Const MAX_AVERAGES As Double = 1024

    Friend Property Averages() As Double
        Get
            Dim d As Double
            If Double.TryParse(txtAverages.Text.Trim, d) AndAlso d >= MIN_AVERAGES AndAlso d <= MAX_AVERAGES Then
                Return d
            Else
                Return Double.NaN
            End If
        End Get
        Set(ByVal value As Double)
            txtAverages.Text = value.ToString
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
