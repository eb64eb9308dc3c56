''' <summary>
''' Lets the user pick which open windows receive a sensor's measurements ("Send To > Existing
''' Window"), written from its callers in frmSensor.6.vb and frmSimSensor.vb: they add each
''' candidate window's title with AddName (checked when it is already linked), show the dialog
''' and, after OK, link the GetSelectedNames windows and unlink the GetUnselectedNames ones.
''' </summary>
Public Class dlgSelectMeasurementSinks

    Friend Sub AddName(ByVal name As String, ByVal selected As Boolean)
        clbSinks.Items.Add(name, selected)
    End Sub

    Friend Function GetSelectedNames() As String()
        Dim names As New List(Of String)
        For i As Integer = 0 To clbSinks.Items.Count - 1
            If clbSinks.GetItemChecked(i) Then names.Add(CStr(clbSinks.Items(i)))
        Next
        Return names.ToArray()
    End Function

    Friend Function GetUnselectedNames() As String()
        Dim names As New List(Of String)
        For i As Integer = 0 To clbSinks.Items.Count - 1
            If Not clbSinks.GetItemChecked(i) Then names.Add(CStr(clbSinks.Items(i)))
        Next
        Return names.ToArray()
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
