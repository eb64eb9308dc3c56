' Shows a running command log in a four-column list view: a sequence number, then the th, rw and
' cmd values passed to LogCommand. LogCommand can be called from any thread, because it re-posts
' itself onto the form's UI thread. Pause stops new entries and enables the editing menu items.
' Copy turns rows into tab-separated text. Delete removes selected rows and rebuilds the whole
' list view when 50 or more are selected. Comments and markers are added as rows too, and they
' share the same sequence counter; LogOpen and LogClosed fire when the form is shown and when it
' starts closing.
Imports System.Text

Public Class frmCommandLog
    Public Event LogOpen()
    Public Event LogClosed()
    Private Const CAPTION_PREFIX As String = "COMMAND LOG: "
    Private Const PAUSE_TEXT As String = "&Pause"
    Private Const RESUME_TEXT As String = "&Resume"

    Private blnPaused As Boolean = False
    ''' <summary>
    ''' Sequence counter shared by commands, comments and markers; it is never reset, so deleted
    ''' rows leave gaps, and it is shown with seven digits (42 becomes "0000042").
    ''' </summary>
    Private _idx As Integer = 0
    ''' <summary>
    ''' Counts markers only, giving "Marker #1", "Marker #2" and so on.
    ''' </summary>
    Private _mrkr As Integer = 0

    Friend Property Title() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' The getter returns the whole caption, so a value read from Title already carries
            ' CAPTION_PREFIX.
            MyBase.Text = CAPTION_PREFIX & value
        End Set
    End Property

    Friend Sub LogCommand(th As String, rw As String, cmd As String)
        ' Off the UI thread the call is queued with BeginInvoke and returns at once; if
        ' BeginInvoke throws, the exception is swallowed and the entry is lost.
        If Me.InvokeRequired Then
            Try
                Dim d As New lg(AddressOf LogCommand)
                Me.BeginInvoke(d, th, rw, cmd)
            Catch ex As Exception

            End Try

        Else
            ' Entries arriving while paused are dropped, not queued, and _idx is not advanced, so
            ' numbering carries on unbroken after resume.
            If blnPaused Then Exit Sub
            lv.SuspendLayout()
            _idx += 1
            Dim v = lv.Items.Add(_idx.ToString("0000000"))
            v.SubItems.Add(th)
            v.SubItems.Add(rw)
            v.SubItems.Add(cmd)
            v.EnsureVisible()
            ' lblCount.Tag holds the label's leading text; the number is the rows now in the list,
            ' not _idx.
            lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
            lv.ResumeLayout()
        End If
    End Sub
    Private Sub frmCommandLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RaiseEvent LogClosed()
    End Sub
    Private Sub frmCommandLog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RaiseEvent LogOpen()
    End Sub

    ''' <summary>
    ''' Stretches the last column to fill the client width less 5 pixels, e.g. width 600 with
    ''' columns summing 500 grows column 3 by 95; a narrower window shrinks it.
    ''' </summary>
    Private Sub lv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.Resize
        Dim w As Integer = 0
        For Each ch As ColumnHeader In lv.Columns
            w += ch.Width
        Next
        With lv.Columns(3)
            .Width += (lv.ClientRectangle.Width - w - 5)
        End With
    End Sub


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        blnPaused = Not blnPaused
        ' The editing items are enabled only while paused, when LogCommand adds no rows.
        cmdPause.Text = IIf(blnPaused, RESUME_TEXT, PAUSE_TEXT)
        CopyToolStripMenuItem.Enabled = blnPaused
        DeleteToolStripMenuItem.Enabled = blnPaused
        CutToolStripMenuItem.Enabled = blnPaused
        SelectAllToolStripMenuItem.Enabled = blnPaused
        UnselectAllToolStripMenuItem.Enabled = blnPaused
        InsertCommentToolStripMenuItem.Enabled = blnPaused
    End Sub

    Private Function LVContentsToString() As String
        Dim sb As New StringBuilder
        sb.Clear()
        ' With no selection every row is copied; an empty list shows an error and returns Nothing.
        ' Each output line ends with a trailing tab.
        If Not lv.SelectedItems.Count > 0 Then
            If lv.Items.Count <= 0 Then MessageBox.Show("No items to copy", "Command Log", MessageBoxButtons.OK, MessageBoxIcon.Error) : Return Nothing
            For n As Integer = 0 To lv.Items.Count - 1
                With lv.Items(n)
                    sb.AppendLine(.SubItems(0).Text & vbTab & .SubItems(1).Text & vbTab & .SubItems(2).Text & vbTab & .SubItems(3).Text & vbTab)
                End With
            Next
        Else
            For Each li As ListViewItem In lv.SelectedItems
                With li
                    sb.AppendLine(.SubItems(0).Text & vbTab & .SubItems(1).Text & vbTab & .SubItems(2).Text & vbTab & .SubItems(3).Text & vbTab)
                End With
            Next
        End If
        Return sb.ToString
    End Function

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click, CopyToolStripMenuItem.Click
        Dim s = LVContentsToString()
        ' In VB a string equal to Nothing also matches "", so an empty result exits here too.
        If s = Nothing Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(s)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, DeleteToolStripMenuItem.Click
        Dim i As Integer = lv.Items.Count
        If lv.SelectedItems.Count > 0 Then
            ' Fewer than 50 selected rows are removed in place; otherwise the list is rebuilt from
            ' the unselected rows.
            If lv.SelectedItems.Count < 50 Then
                lv.SuspendLayout()
                For Each li As ListViewItem In lv.SelectedItems
                    lv.Items.RemoveAt(li.Index)
                Next
                lv.ResumeLayout()
            Else
                ' The replacement copies layout, cloned columns and display settings from lv, then
                ' takes only the text and Tag of each unselected row.
                Dim tmp As New CListViewDoubleBuffered
                tmp.Location = lv.Location
                tmp.Size = lv.Size
                tmp.Anchor = lv.Anchor
                tmp.Columns.AddRange({DirectCast(lv.Columns(0).Clone, System.Windows.Forms.ColumnHeader), DirectCast(lv.Columns(1).Clone, System.Windows.Forms.ColumnHeader), DirectCast(lv.Columns(2).Clone, System.Windows.Forms.ColumnHeader), DirectCast(lv.Columns(3).Clone, System.Windows.Forms.ColumnHeader)})
                tmp.Cursor = System.Windows.Forms.Cursors.Default
                tmp.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                tmp.FullRowSelect = True
                tmp.HideSelection = False
                tmp.Location = lv.Location
                tmp.Size = lv.Size
                tmp.Name = "lv"
                tmp.TabIndex = 0
                tmp.UseCompatibleStateImageBehavior = False
                tmp.View = System.Windows.Forms.View.Details

                For Each li As ListViewItem In lv.Items
                    If Not li.Selected Then
                        Dim liunsel As New ListViewItem(li.Text)
                        liunsel.Tag = li.Tag
                        liunsel.SubItems.Add(li.SubItems(1).Text)
                        liunsel.SubItems.Add(li.SubItems(2).Text)
                        liunsel.SubItems.Add(li.SubItems(3).Text)
                        tmp.Items.Add(liunsel)
                    End If
                Next
                'Swap the old ListView with the new
                Dim oldLv = Me.lv
                ' The control is found by the name "lv", and the replacement is given that same
                ' name so the next rebuild can find it again.
                Me.Controls.Remove(Me.Controls("lv"))
                Me.lv = Nothing
                tmp.Name = "lv"
                lv = tmp
                Me.Controls.Add(Me.lv)
                ' The old list view is disposed only after the new one is in place.
                oldLv.Dispose()
            End If
        End If
        ' Runs for both delete paths, and also when nothing was selected.
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
    End Sub

    Private Sub cmdCut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        ' Cut runs Copy and then Delete through their menu items, so it follows the same rules for
        ' a selection or for the whole list.
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        lv.Focus()
        If lv.Items.Count = 0 Then Exit Sub
        ' Selects the first row, then sends Ctrl+Shift+End so the focused list extends the
        ' selection to the last row.
        lv.Items(0).Selected = True
        SendKeys.Send("^+{END}")
    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnselectAllToolStripMenuItem.Click
        lv.SelectedItems.Clear()
    End Sub

    Private Sub InsertCommentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertCommentToolStripMenuItem.Click
        Dim nfi As System.Globalization.NumberFormatInfo = _
                System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim sDecimalSeparator As String = nfi.NumberDecimalSeparator
        ' InputBox returns an empty string on cancel, so a blank comment row is still added.
        Dim sComment As String = InputBox("Enter comment:", "Command Log Comment", "")
        lv.SuspendLayout()
        ' Comment rows ignore the pause flag and take the next number from _idx.
        _idx += 1
        Dim v = lv.Items.Add(_idx.ToString("0000000"))
        Dim stamp As Date = Now
        ' The parts are not padded: 9:05:03.007 becomes "9:5:3.7", with the current culture's
        ' decimal separator before the milliseconds.
        v.SubItems.Add(stamp.Hour.ToString & ":" & stamp.Minute.ToString & ":" & stamp.Second.ToString & sDecimalSeparator & stamp.Millisecond.ToString)
        v.SubItems.Add("Comment")
        v.SubItems.Add(sComment)
        v.EnsureVisible()
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
        lv.ResumeLayout()
    End Sub

    Private Sub AddMarkerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddMarkerToolStripMenuItem.Click
        Dim nfi As System.Globalization.NumberFormatInfo = _
                System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim sDecimalSeparator As String = nfi.NumberDecimalSeparator
        lv.SuspendLayout()
        _idx += 1
        ' Both counters advance, so a marker row gets a sequence number and its own marker number.
        _mrkr += 1
        Dim v = lv.Items.Add(_idx.ToString("0000000"))
        Dim stamp As Date = Now
        v.SubItems.Add(stamp.Hour.ToString & ":" & stamp.Minute.ToString & ":" & stamp.Second.ToString & sDecimalSeparator & stamp.Millisecond.ToString)
        v.SubItems.Add("Mkr")
        v.SubItems.Add("Marker #" & _mrkr.ToString)
        v.EnsureVisible()
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
        lv.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Matches LogCommand's signature so it can be passed to BeginInvoke.
    ''' </summary>
    Public Delegate Sub lg(th As String, rw As String, cmd As String)
End Class
