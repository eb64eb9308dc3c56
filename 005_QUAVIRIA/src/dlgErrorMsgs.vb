' Shows a list of error messages in a dialog whose title is the Tag text followed by a device
' serial number, and copies messages to the clipboard. Assigning Messages rebuilds the list box.
' The copy button copies the selected lines, or every line when none is selected.
Imports System.Text
Public Class dlgErrorMsgs

    Private _devSN As String = Nothing
    Private _msgs As String()


    Friend Property DeviceSN() As String
        Get
            Return _devSN
        End Get
        Set(ByVal value As String)
            _devSN = value
            ' The title is rebuilt on every assignment, so the Tag must already hold the prefix
            ' text before DeviceSN is set.
            Me.Text = Me.Tag.ToString + _devSN
        End Set
    End Property

    Friend Property Messages() As String()
        Get
            Return _msgs
        End Get
        Set(ByVal value As String())
            Dim i As Integer

            _msgs = value
            ' The list is cleared before the checks below, so a Nothing or empty array leaves the
            ' dialog with no lines at all.
            lstErrorMessages.Items.Clear()

            If (IsNothing(_msgs)) Then
                Exit Property
            End If

            If (_msgs.Count <= 0) Then
                Exit Property
            End If

            For i = _msgs.GetLowerBound(0) To _msgs.GetUpperBound(0)
                ' Nothing entries are skipped, so an array of five with one Nothing shows four
                ' lines.
                If (Not IsNothing(_msgs(i))) Then
                    lstErrorMessages.Items.Add(_msgs(i))
                End If
            Next
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click

        Dim i As Integer
        Dim str As New StringBuilder
        Dim CB As Object

        'If not items are selected, then select all
        If lstErrorMessages.SelectedItems.Count <= 0 Then
            ' Selecting every item here means the loop below copies the whole list, and the user
            ' then sees the items left highlighted.
            For i = 0 To lstErrorMessages.Items.Count - 1
                lstErrorMessages.SetSelected(i, True)
            Next
        End If

        str.Clear()

        For Each CB In lstErrorMessages.SelectedItems

            ' Each item is written with its own line ending, so three selected messages give three
            ' lines of clipboard text.
            str.AppendLine(CB)

        Next

        Clipboard.Clear()
        Clipboard.SetText(str.ToString)

    End Sub

End Class
