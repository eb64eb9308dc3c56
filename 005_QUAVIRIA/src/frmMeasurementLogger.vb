''' <summary>
''' Logs derived measurement values from measurement windows into the list view, with a timer that
''' moves rows across in batches. The NewData handler can run off the UI thread, so it only appends
''' finished rows to updateDataBuffer under a lock. Every UPDATE_INTERVAL the timer's Elapsed
''' handler marshals AddNewestUpdates onto the UI thread, which moves those rows into lv. While
''' paused, rows collect in pausedDataBuffer instead, and resuming either merges them or discards
''' them. Rows can be copied, cut, deleted, saved as tab-separated text, reloaded from such files,
''' and printed page by page through shared print-state fields.
''' </summary>
Public Class frmMeasurementLogger
    Implements IDerivedMeasurementSink

    ''' <summary>
    ''' Period in milliseconds of the flush timer created in frmLogger_Shown; a larger value gives
    ''' fewer but bigger batches per list update.
    ''' </summary>
    Private Const UPDATE_INTERVAL As Double = 500 'msec

    ''' <summary>
    ''' Selectable display units; the current choice is held in displayUnits.
    ''' </summary>
    Enum MEAS_UNITS
        dBm = 0
        W_ENG
        W_SCI
    End Enum
    Enum DISPLAY_FONT
        FIXED_PITCH = 0
        VARIABLE_PITCH
    End Enum

    ''' <summary>
    ''' Caption of cmdPause while logging runs; the caption shown while paused comes from
    ''' cmdPause.Tag instead.
    ''' </summary>
    Const PAUSE_STRING As String = "Pause"

    ''' <summary>
    ''' Header name and version that an older-format log file must both contain to be accepted by
    ''' OpenToolStripMenuItem_Click.
    ''' </summary>
    Dim FILE_TYPE_NAME_1 As String = "PMA-12 Measurement Log"
    Dim FILE_TYPE_VERSION_1 As String = "1.0"
    ''' <summary>
    ''' When True, event data goes to pausedDataBuffer, NewData drops its values, and the file and
    ''' edit menus are enabled.
    ''' </summary>
    Dim blnPaused As Boolean = False
    ''' <summary>
    ''' Sources registered through AddSource; it is created on the first AddSource call, so it is
    ''' Nothing until then.
    ''' </summary>
    Dim MS As Collection
    ''' <summary>
    ''' Last row index handed out; each new row takes cntr + 1. Resuming without merging and opening
    ''' a file both reset it from the displayed rows.
    ''' </summary>
    Dim cntr As Integer = 0
    ''' <summary>
    ''' The window whose Disconnect and NewData events reach this form through Handles clauses;
    ''' assigning it moves those subscriptions.
    ''' </summary>
    Private WithEvents _measWindow As IMeasurementWindow
    ''' <summary>
    ''' -1 means the logger has not been numbered yet; SetText takes a number from
    ''' frmMain.NextDummyId the first time it runs.
    ''' </summary>
    Friend windowIndex As Integer = -1

    ''' <summary>
    ''' Rows built by the data event and waiting for the next timer flush. Both sides SyncLock on
    ''' this list because they can run on different threads.
    ''' </summary>
    Private updateDataBuffer As New List(Of ListViewItem)
    ''' <summary>
    ''' Rows received while paused; cmdPause_Click merges or drops them when logging resumes.
    ''' </summary>
    Private pausedDataBuffer As New List(Of ListViewItem)
    ''' <summary>
    ''' Mirrors the Show Most Recent menu check; when True, each flush scrolls lv to its last row.
    ''' </summary>
    Private blnShowMostRecent As Boolean = False
    Friend displayUnits As MEAS_UNITS = MEAS_UNITS.dBm
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread, which is why AddNewestUpdates
    ''' has to marshal itself onto the UI thread.
    ''' </summary>
    Friend WithEvents updateTmr As System.Timers.Timer
    Private _initLocation As Point
    ''' <summary>
    ''' Set first thing in FormClosing, so data events arriving during shutdown return before they
    ''' build any rows.
    ''' </summary>
    Private shuttingDown As Boolean = False
    Private slObject As New Object

    Private Declare Function LockWindowUpdate Lib "user32" ( _
       ByVal hwndLock As Long) As Long           ' handle required

    ''' <summary>
    ''' Builds the caption from this logger's own index plus the linked window's index. For example,
    ''' logger 3 linked to frmMeasurement window 1 shows "Derived Measurement Logger [3]: [1]". It
    ''' shows "Unassigned" when there is no link, or when the link is not a frmMeasurement.
    ''' </summary>
    Private Sub SetText()
        Dim strTmp As String
        If windowIndex < 0 Then windowIndex = frmMain.NextDummyId
        If IsNothing(_measWindow) Then
            strTmp = "Unassigned"
        ElseIf TypeOf _measWindow Is frmMeasurement Then
            strTmp = "[" + DirectCast(_measWindow, frmMeasurement).windowIndex.ToString + "]"
        Else
            strTmp = "Unassigned"
        End If
        Me.Text = "Derived Measurement Logger [" + windowIndex.ToString + "]: " + strTmp

    End Sub

    ''' <summary>
    ''' Drops the link when the window signals Disconnect, so the caption falls back to Unassigned.
    ''' </summary>
    Private Sub _measWindow_Disconnect(ByVal source As frmMeasurement) Handles _measWindow.Disconnect
        _measWindow = Nothing
        SetText()
    End Sub

    ''' <summary>
    ''' Handles NewData both through the Handles clause on _measWindow and through the AddHandler in
    ''' AddSource. Each accepted value becomes a seven-column row: index, value, measurement type,
    ''' incident and reflected sensor serials, date, and time with milliseconds.
    ''' </summary>
    Private Sub _measWindow_NewData(ByVal source As frmMeasurement, ByVal type As TypesOfMeasurements, ByVal incSN As String, ByVal refSN As String, ByVal value As Double, ByVal idx As Integer) Handles _measWindow.NewData
        ' Static, so the last accepted idx survives across calls. An event whose idx is not above
        ' it is ignored, which stops one source that is subscribed twice from logging a value
        ' twice. For example, idx 5, 5, 6 logs only 5 and 6. The check applies to every source
        ' feeding this logger together.
        Static lidx As Long = 0
        ' The culture's decimal separator joins seconds and milliseconds, e.g. "14:05:09.042"
        ' under en-US and "14:05:09,042" where the comma is the separator.
        Dim ni As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim nds As String = ni.NumberDecimalSeparator

        If Me.shuttingDown Then Return
        If idx <= lidx Then Return
        lidx = idx

        ' Any exception while a row is being built is caught and discarded, so that value is
        ' simply not logged.
        Try
            ' The paused path adds to pausedDataBuffer without the lock, and the count label shows
            ' displayed rows followed by " Buf: " and the buffered count.
            If blnPaused Then
                Dim newLVI As New Windows.Forms.ListViewItem
                Dim now_ As DateTime = Now

                ' The first sender becomes the linked window; going through the property also
                ' refreshes the caption.
                If IsNothing(_measWindow) Then MeasurementWindow = source

                cntr += 1

                ' Seven-digit zero-padded index, e.g. 42 becomes "0000042"; opening a log file
                ' parses this text back.
                newLVI.Text = cntr.ToString("0000000")
                ' Gives at least one integer digit and exactly six decimals: 0.5 becomes
                ' "0.500000" and 1234.5 becomes "1234.500000".
                newLVI.SubItems.Add(value.ToString("###0.000000"))
                newLVI.SubItems.Add(type.ToString)
                newLVI.SubItems.Add(incSN.ToString)
                newLVI.SubItems.Add(refSN.ToString)
                newLVI.SubItems.Add(now_.ToShortDateString)
                newLVI.SubItems.Add(now_.ToString("H:mm:ss") + nds + now_.Millisecond.ToString("D3"))

                pausedDataBuffer.Add(newLVI)
                lblCount.Text = lblCount.Tag.ToString + lv.Items.Count.ToString + " Buf: " + pausedDataBuffer.Count.ToString
            Else
                If Not (TypeOf source Is frmMeasurement) Then Stop
                ' The lock stops a flush running on the UI thread from clearing the list while
                ' this row is being appended.
                SyncLock updateDataBuffer
                    Dim newLVI As New ListViewItem
                    Dim now_ As DateTime = Now
                    If IsNothing(_measWindow) Then MeasurementWindow = source

                    cntr += 1

                    newLVI.Text = cntr.ToString("0000000")
                    newLVI.SubItems.Add(value.ToString("###0.000000"))
                    newLVI.SubItems.Add(type.ToString)
                    newLVI.SubItems.Add(incSN.ToString)
                    newLVI.SubItems.Add(refSN.ToString)
                    newLVI.SubItems.Add(now_.ToShortDateString)
                    newLVI.SubItems.Add(now_.ToString("H:mm:ss") + nds + now_.Millisecond.ToString("D3"))

                    updateDataBuffer.Add(newLVI)
                End SyncLock
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The setter refreshes the caption. Because the field is WithEvents, assigning it also unhooks
    ''' the old window's Handles subscriptions and hooks the new one's.
    ''' </summary>
    Friend Property MeasurementWindow() As IMeasurementWindow
        Get
            Return _measWindow
        End Get
        Set(ByVal value As IMeasurementWindow)
            _measWindow = value
            SetText()
        End Set
    End Property

    ''' <summary>
    ''' Scales val by powers of 1000 into the range 1 up to 1000 and appends the exponent. For
    ''' example, 0.00234 with res 2 becomes 2.34 and e3 -3, giving "2.34e-03". 12345 with res 1
    ''' becomes 12.345 and e3 3, giving "12.3e03".
    ''' </summary>
    Private Function EngFmt(ByVal val As Double, ByVal res As Integer) As String
        Dim e3 As Integer = 0

        ' NaN fails both comparisons below, so it is returned as its own text before any scaling.
        If Double.IsNaN(val) Then
            Return Double.NaN.ToString
        End If

        If val >= 1.0# Then
            While val >= 1000.0#
                val = val / 1000.0#
                e3 = e3 + 3
            End While
        Else
            While val < 1.0#
                val = val * 1000.0#
                e3 = e3 - 3
            End While
        End If


        Return val.ToString("F" + res.ToString) + "e" + e3.ToString("00")
    End Function

    ''' <summary>
    ''' Only stores the point; frmLogger_Shown moves the form there once it is displayed.
    ''' </summary>
    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            _initLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Writes straight into lv, so it must be called on the UI thread. The row it builds has five
    ''' columns: index, source serial, value to three decimals, date and time. That differs from the
    ''' seven-column rows of the event path. Values are dropped while paused.
    ''' </summary>
    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
        Dim ni As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim nds As String = ni.NumberDecimalSeparator

        If blnPaused Then
            Exit Sub
        End If

        Dim now_ As DateTime = Now
        cntr += 1

        Dim item As ListViewItem = lv.Items.Add(cntr.ToString("0000000"))
        item.SubItems.Add(source.SN)
        item.SubItems.Add(value.ToString("F3"))
        item.SubItems.Add(now_.ToShortDateString)
        item.SubItems.Add(now_.ToString("H:mm:ss") + nds + now_.Millisecond.ToString("D3"))
        lv.EnsureVisible(lv.Items.Count - 1)

    End Sub

    ''' <summary>
    ''' Detaches the passed source and the current linked window.
    ''' </summary>
    Public Sub RemoveSource(ByVal source As IMeasurementWindow) Implements IDerivedMeasurementSink.RemoveSource
        ' Unsubscribes the given source and then the linked window, since they may differ. The MS
        ' collection keeps both entries.
        If Not IsNothing(source) Then RemoveHandler source.NewData, AddressOf _measWindow_NewData
        If Not IsNothing(_measWindow) Then
            RemoveHandler _measWindow.NewData, AddressOf _measWindow_NewData
            _measWindow = Nothing
            SetText()
        End If
    End Sub

    ''' <summary>
    ''' Most recent source passed to AddSource.
    ''' </summary>
    Dim _dataSource As IMeasurementWindow
    ''' <summary>
    ''' Records the source in MS and subscribes to its NewData; the link to _measWindow is made
    ''' later, on the first event. Adding the same source twice subscribes it twice, and the idx
    ''' check in the handler then skips the repeated events.
    ''' </summary>
    Public Sub AddSource(ByVal source As IMeasurementWindow) Implements IDerivedMeasurementSink.AddSource
        If IsNothing(Me.MS) Then Me.MS = New Collection
        _dataSource = source
        Me.MS.Add(source)
        AddHandler _dataSource.NewData, AddressOf _measWindow_NewData
    End Sub

    ''' <summary>
    ''' Returns the live collection, not a copy; it is Nothing before the first AddSource.
    ''' </summary>
    Public Function Sources() As Collection Implements IDerivedMeasurementSink.Sources
        Return Me.MS
    End Function

    ''' <summary>
    ''' The branch depends on the state before the toggle at the end. Resuming disables the file and
    ''' edit menus, so they only work while the list is not being fed. Buffered rows are then
    ''' appended, or discarded with cntr rewound so numbering continues. For example, with "0000120"
    ''' last shown and rows 121 to 150 buffered, discarding sets cntr to 120 and the next row is
    ''' 0000121.
    ''' </summary>
    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click


        If blnPaused Then
            Me.cmdPause.Text = PAUSE_STRING
            Me.OpenToolStripMenuItem.Enabled = False
            Me.SaveToolStripMenuItem.Enabled = False
            Me.PrintToolStripMenuItem.Enabled = False
            Me.PrintPreviewToolStripMenuItem.Enabled = False
            Me.CutToolStripMenuItem.Enabled = False
            Me.CopyToolStripMenuItem.Enabled = False
            Me.DeleteToolStripMenuItem.Enabled = False
            Me.SelectAllToolStripMenuItem.Enabled = False
            Me.UnselectAllToolStripMenuItem.Enabled = False
            Me.SensorsToolStripMenuItem.Enabled = False
            Me.UnitsToolStripMenuItem.Enabled = False
            Me.FontToolStripMenuItem.Enabled = False
            If pausedDataBuffer.Count > 0 Then
                lv.SuspendLayout()
                If AddBufferedDataToolStripMenuItem.Checked Then
                    For Each li As ListViewItem In pausedDataBuffer
                        With lv.Items.Add(li.Text)
                            ' The buffered rows never get a Tag, so this converts Nothing and
                            ' stores 0.0.
                            .Tag = CType(li.Tag, Double)
                            .SubItems.Add(li.SubItems(1).Text)
                            .SubItems.Add(li.SubItems(2).Text)
                            .SubItems.Add(li.SubItems(3).Text)
                            .SubItems.Add(li.SubItems(4).Text)
                            .SubItems.Add(li.SubItems(5).Text)
                            .SubItems.Add(li.SubItems(6).Text)
                        End With
                    Next
                Else
                    If lv.Items.Count > 0 Then cntr = Integer.Parse(lv.Items(lv.Items.Count - 1).Text) Else cntr = 0
                End If
                pausedDataBuffer.Clear()
                lblCount.Text = lblCount.Tag.ToString + lv.Items.Count.ToString
                lv.ResumeLayout()
            End If
        Else
            ' Pausing: cmdPause.Tag supplies the caption, and the file and edit menus become
            ' usable.
            Me.cmdPause.Text = cmdPause.Tag.ToString
            Me.OpenToolStripMenuItem.Enabled = True
            Me.SaveToolStripMenuItem.Enabled = True
            Me.PrintToolStripMenuItem.Enabled = True
            Me.PrintPreviewToolStripMenuItem.Enabled = True
            Me.CutToolStripMenuItem.Enabled = True
            Me.CopyToolStripMenuItem.Enabled = True
            Me.DeleteToolStripMenuItem.Enabled = True
            Me.SelectAllToolStripMenuItem.Enabled = True
            Me.UnselectAllToolStripMenuItem.Enabled = True
            Me.SensorsToolStripMenuItem.Enabled = True
            Me.UnitsToolStripMenuItem.Enabled = True
            Me.FontToolStripMenuItem.Enabled = True


        End If

        blnPaused = Not blnPaused
    End Sub

    ''' <summary>
    ''' Selects the first row and then sends Ctrl+Shift+End to extend the selection to the last row.
    ''' lv is focused first so it receives the keystrokes.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click, SelectAllToolStripMenuItem.Click
        If lv.Items.Count > 0 Then
            lv.Focus()
            lv.Items(0).Selected = True
            SendKeys.Send("^+{END}")
        End If
    End Sub

    ''' <summary>
    ''' Fewer than 50 selected rows are removed one at a time. For larger selections, a new list
    ''' view is built from the unselected rows and swapped in, copying all seven columns and each
    ''' row's Tag.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, DeleteToolStripMenuItem.Click
        Dim origLVICnt As Integer = lv.Items.Count
        If lv.SelectedItems.Count > 0 Then
            If lv.SelectedItems.Count < 50 Then
                Me.lv.SuspendLayout()
                For Each lvi As ListViewItem In lv.SelectedItems
                    lv.Items.RemoveAt(lvi.Index)
                Next
                Me.lv.ResumeLayout()
            Else
                Dim newLV As New CListViewDoubleBuffered
                newLV.Location = lv.Location
                newLV.Size = lv.Size
                newLV.Anchor = lv.Anchor
                newLV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lv.Columns(0).Clone, Me.lv.Columns(1).Clone, Me.lv.Columns(2).Clone, Me.lv.Columns(3).Clone, Me.lv.Columns(4).Clone, Me.lv.Columns(5).Clone, lv.Columns(6).Clone})
                newLV.Cursor = System.Windows.Forms.Cursors.Default
                newLV.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                newLV.FullRowSelect = True
                newLV.HideSelection = False
                newLV.Location = lv.Location
                newLV.Size = lv.Size
                newLV.Name = "lv"
                newLV.TabIndex = 0
                newLV.UseCompatibleStateImageBehavior = False
                newLV.View = System.Windows.Forms.View.Details
                For Each lvi As ListViewItem In lv.Items
                    If Not lvi.Selected Then
                        Dim nll As New ListViewItem(lvi.Text)
                        nll.Tag = lvi.Tag
                        nll.SubItems.Add(lvi.SubItems(1).Text)
                        nll.SubItems.Add(lvi.SubItems(2).Text)
                        nll.SubItems.Add(lvi.SubItems(3).Text)
                        nll.SubItems.Add(lvi.SubItems(4).Text)
                        nll.SubItems.Add(lvi.SubItems(5).Text)
                        nll.SubItems.Add(lvi.SubItems(6).Text)
                        newLV.Items.Add(nll)
                    End If
                Next
                ' The old control is removed by name and disposed, and the new one is also named
                ' "lv", so the next Controls("lv") lookup finds the replacement.
                Controls.Remove(Controls("lv"))
                Dim oldLV As Control = lv
                lv = Nothing
                If Not IsNothing(oldLV) Then oldLV.Dispose()
                newLV.Name = "lv"
                lv = newLV
                Controls.Add(lv)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies tab-separated rows, each field followed by a tab. Selected rows are copied, or all
    ''' rows when nothing is selected.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click, CopyToolStripMenuItem.Click
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        If lv.SelectedItems.Count <= 0 Then
            For i As Integer = 0 To lv.Items.Count - 1
                Dim lvi As ListViewItem = lv.Items(i)
                sb.AppendLine(lvi.SubItems(0).Text + Chr(9) + lvi.SubItems(1).Text + Chr(9) + lvi.SubItems(2).Text + Chr(9) + lvi.SubItems(3).Text + Chr(9) + lvi.SubItems(4).Text + Chr(9) + lvi.SubItems(5).Text + Chr(9) + lvi.SubItems(6).Text + Chr(9))

            Next
        Else
            For Each lvi As ListViewItem In lv.SelectedItems
                sb.AppendLine(lvi.SubItems(0).Text + Chr(9) + lvi.SubItems(1).Text + Chr(9) + lvi.SubItems(2).Text + Chr(9) + lvi.SubItems(3).Text + Chr(9) + lvi.SubItems(4).Text + Chr(9) + lvi.SubItems(5).Text + Chr(9) + lvi.SubItems(6).Text + Chr(9))
            Next
        End If
        ' The clipboard is cleared before the check, so an empty copy also leaves it empty.
        Clipboard.Clear()
        If sb.Length < 1 Then
            MessageBox.Show("Nothing to copy", "Derived Measurements", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Clipboard.SetText(sb.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Detaches every source in MS, restores the caption from the form's Tag and empties MS.
    ''' </summary>
    Private Sub cmdSensors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fm As frmMain = MdiParent

        Dim ww As IMeasurementSource
        For Each ww In MS
            Me.RemoveSource(ww)
        Next
        Me.Text = Me.Tag.ToString
        MS.Clear()

    End Sub

    ''' <summary>
    ''' The order matters: the flag stops incoming events, the timer stops further flushes, and then
    ''' every window in MS is unsubscribed.
    ''' </summary>
    Private Sub frmMeasWindowLogger_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim obj As Object
        Me.shuttingDown = True
        If Not IsNothing(updateTmr) Then
            updateTmr.Stop()
            updateTmr.Dispose()
        End If
        SyncLock slObject
            For Each obj In Me.MS
                If TypeOf obj Is IMeasurementWindow Then
                    Me.RemoveSource(obj)
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' The timer is created only once the form is shown, so no flush runs before lv is on screen.
    ''' </summary>
    Private Sub frmLogger_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        updateTmr = New System.Timers.Timer
        updateTmr.AutoReset = True
        updateTmr.Interval = UPDATE_INTERVAL
        updateTmr.Enabled = True
        Me.Location = _initLocation
        SetText()
    End Sub

    Private Sub cmdSaveDataToTextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDataToTextFile.Click, SaveToolStripMenuItem.Click


        With Me.SaveFileDialog1
            ' The default name is the dialog's Tag followed by the current date and time. Slashes,
            ' backslashes, colons and spaces become underscores so the name is a valid file name,
            ' and milliseconds are appended.
            .FileName = SaveFileDialog1.Tag.ToString + Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") + "__" + Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") + "_" + Now.Millisecond.ToString + ".txt"
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then

                Dim sb As New System.Text.StringBuilder

                Dim blnSelectedItems As Boolean = False

                sb.Clear()

                ' The second header line records the culture name, because values and dates are
                ' written in culture-specific formats and Open refuses files from another culture.
                sb.AppendLine("PMA-12 Measurement Log 1.1")
                sb.AppendLine("LANG 1.1:" + System.Threading.Thread.CurrentThread.CurrentCulture.Name)
                If Me.lv.SelectedItems.Count > 0 Then
                    ' Yes saves only the selected rows, No saves every row.
                    If MessageBox.Show("Save selected items (Yes) or all times (No)?", "Save to File", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        blnSelectedItems = True
                    End If
                End If
                If blnSelectedItems Then
                    For Each lvi As ListViewItem In lv.SelectedItems

                        sb.AppendLine(lvi.SubItems(0).Text + Chr(9) + lvi.SubItems(1).Text + Chr(9) + lvi.SubItems(2).Text + Chr(9) + lvi.SubItems(3).Text + Chr(9) + lvi.SubItems(4).Text + Chr(9) + lvi.SubItems(5).Text + Chr(9) + lvi.SubItems(6).Text + Chr(9))

                    Next
                Else
                    For i As Integer = 0 To lv.Items.Count - 1
                        Dim lvi As ListViewItem = lv.Items(i)
                        sb.AppendLine(lvi.SubItems(0).Text + Chr(9) + lvi.SubItems(1).Text + Chr(9) + lvi.SubItems(2).Text + Chr(9) + lvi.SubItems(3).Text + Chr(9) + lvi.SubItems(4).Text + Chr(9) + lvi.SubItems(5).Text + Chr(9) + lvi.SubItems(6).Text + Chr(9))

                    Next
                End If

                ' False overwrites any existing file instead of appending to it.
                Using sw As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                    sw.Write(sb.ToString)
                End Using

            End If

        End With

    End Sub

    ''' <summary>
    ''' Runs copy first and delete second through the menu items, so the clipboard holds the rows
    ''' before they are removed.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Accepts two headers. The older name and version header is accepted only when the culture
    ''' name contains "en". The 1.1 header needs a second line containing the current culture name.
    ''' Each data line is checked field by field, and rows whose index is not above the previous
    ''' kept one are skipped without being counted invalid. For example, indexes 1, 2, 2, 5 keep 1,
    ''' 2 and 5.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim blnOKToClear As Boolean = True
        If Me.lv.Items.Count > 0 Then
            blnOKToClear = MessageBox.Show("Current data will be cleared and lost. Are you sure you want to continue?", "Open Log File", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes
            If blnOKToClear Then lv.Items.Clear()
        End If
        If blnOKToClear Then
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then

                Dim sb As New System.Text.StringBuilder
                Dim ele() As String
                Dim header_, line_, vstr As String
                Dim blnGood, blnLine As Boolean
                Dim invalidCount As Integer
                Dim si As Integer
                cntr = 0
                If FileIO.FileSystem.FileExists(OpenFileDialog1.FileName) Then
                    Using sr As New System.IO.StreamReader(OpenFileDialog1.FileName)

                    header_ = sr.ReadLine
                    vstr = Nothing
                    line_ = ""
                    blnGood = False
                    blnLine = False
                    invalidCount = 0
                    sb.Clear()
                    If header_.Contains(FILE_TYPE_NAME_1) And header_.Contains(FILE_TYPE_VERSION_1) Then
                        If Threading.Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                            blnGood = True
                        Else
                            MessageBox.Show("File type or file version or language error.", "Open Measurement Log File", MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    ElseIf header_.Contains("PMA-12 Measurement Log 1.1") Then
                        vstr = sr.ReadLine

                        If vstr.Contains(Threading.Thread.CurrentThread.CurrentCulture.Name) Then
                            blnGood = True
                        Else
                            MessageBox.Show("File type or file version or language error.", "Open Measurement Log File", MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    Else
                        MessageBox.Show("File type or file version or language error.", "Open Measurement Log File", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                    If blnGood Then
                        lv.Items.Clear()

                        If Not sr.EndOfStream Then
                            Do
                                line_ = sr.ReadLine
                                blnLine = False
                                ' Trim removes the trailing tab written after the last field on
                                ' save, so a saved row splits into exactly seven fields.
                                ele = line_.Trim.Split(Chr(9))
                                If Not IsNothing(ele) Then
                                    If ele.Count = 7 Then
                                        blnLine = True
                                        blnLine = blnLine And IsNumeric(ele(0))
                                        blnLine = blnLine And IsNumeric(ele(1).Trim)
                                        ' The type field must be one of the descriptions
                                        ' frmMeasurement knows.
                                        blnLine = blnLine And frmMeasurement.measurementDescriptions.Contains(ele(2).Trim)
                                        ' Both sensor serial fields must be exactly six
                                        ' characters.
                                        blnLine = blnLine And (ele(3).Trim.Length = 6)
                                        blnLine = blnLine And (ele(4).Trim.Length = 6)
                                        blnLine = blnLine And IsDate(ele(5))
                                        If blnLine Then
                                            Dim sar() As String
                                            ' A saved time such as "14:05:09.042" splits into
                                            ' three numeric parts; any other shape rejects the
                                            ' line.
                                            sar = ele(6).Split(":")
                                            If Not IsNothing(sar) Then
                                                If sar.GetUpperBound(0) = 2 Then
                                                    blnLine = blnLine And IsNumeric(sar(0).Trim)
                                                    blnLine = blnLine And IsNumeric(sar(1).Trim)
                                                    blnLine = blnLine And IsNumeric(sar(2).Trim)
                                                Else
                                                    blnLine = False
                                                End If
                                            Else
                                                blnLine = False
                                            End If
                                        End If

                                    End If
                                    If blnLine Then
                                        ' Leading zeros are trimmed and the text is converted
                                        ' implicitly, e.g. "0000042" becomes 42.
                                        si = ele(0).TrimStart("0")
                                        If si > cntr Then
                                            cntr = si
                                            With lv.Items.Add(si.ToString("0000000"))
                                                .SubItems.Add(ele(1))
                                                .SubItems.Add(ele(2))
                                                .SubItems.Add(ele(3))
                                                .SubItems.Add(ele(4))
                                                .SubItems.Add(ele(5))
                                                .SubItems.Add(ele(6))
                                            End With
                                        End If
                                    End If
                                Else
                                    blnLine = False
                                End If
                                If Not blnLine Then invalidCount += 1
                            Loop While Not sr.EndOfStream
                            If invalidCount > 0 Then
                                MessageBox.Show("One or more lines of text were found that did not match the required data format. All such text was ignored.", "Open Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End If
                    End Using
                End If


                ' Forcing the flag to False and clicking Pause leaves the form paused, with the
                ' file menus enabled, after a load.
                blnPaused = False
                cmdPause.PerformClick()

            End If
        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnselectAllToolStripMenuItem.Click
        Me.lv.SelectedItems.Clear()
    End Sub

    Friend _displayFont As DISPLAY_FONT = DISPLAY_FONT.FIXED_PITCH

    ''' <summary>
    ''' Tells which menu item was clicked by comparing hash codes, applies the matching font,
    ''' records the choice in _displayFont, and then refreshes pg on the MDI parent.
    ''' </summary>
    Private Sub SetFixedVariableFont(ByVal sender As Object, ByVal e As System.EventArgs) Handles FixedPitchToolStripMenuItem.Click, VariablePitchToolStripMenuItem.Click

        If sender.GetHashCode = Me.FixedPitchToolStripMenuItem.GetHashCode Then
            Me.FixedPitchToolStripMenuItem.Checked = True
            Me.VariablePitchToolStripMenuItem.Checked = False
            lv.Font = New Font("Consolas", 8.5)
            _displayFont = DISPLAY_FONT.FIXED_PITCH
        Else
            Me.FixedPitchToolStripMenuItem.Checked = False
            Me.VariablePitchToolStripMenuItem.Checked = True
            lv.Font = New Font("Microsoft Sans Serif", 8.5)
            _displayFont = DISPLAY_FONT.VARIABLE_PITCH
        End If

        Dim MW As frmMain = Me.MdiParent
        MW.pg.Refresh()

    End Sub

    ''' <summary>
    ''' A font chosen in the dialog is neither preset, so both pitch checks are cleared first.
    ''' </summary>
    Private Sub FontTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontTypeToolStripMenuItem.Click
        Me.FixedPitchToolStripMenuItem.Checked = False
        Me.VariablePitchToolStripMenuItem.Checked = False
        If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            lv.Font = dlgFont.Font
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Print state shared across PrintPage calls: each call prints one page and resumes at
    ''' indexOfNextLineToPrint.
    ''' </summary>
    Dim strToPrint As String
    Dim linesToPrint As String()
    Dim indexOfNextLineToPrint As Integer
    Dim printFont As System.Drawing.Font
    Dim pd As System.Drawing.Printing.PrintDocument
    Private WithEvents ppDlg As System.Windows.Forms.PrintPreviewDialog

    ''' <summary>
    ''' Lines per page is the margin height divided by the font's line height, minus 4. For example,
    ''' 900 / 13 = 69.2 minus 4 gives 65.2. The three header lines take lineCount 0 to 2, so data
    ''' lines fill 3 to 65, which is 63 per page. The page number is drawn two lines below the last
    ''' one.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim yPos As Single = 0
        Dim lpp As Single = 0
        Dim topMargin As Single
        Dim tmpText As String
        Dim xPos As Single
        Dim lineCount As Integer

        lineCount = 0
        xPos = ev.MarginBounds.Left
        topMargin = ev.MarginBounds.Top
        tmpText = Nothing

        lpp = ev.MarginBounds.Height / printFont.GetHeight(ev.Graphics)

        lpp -= 4
        'if header at the top of each page, decrease lpp now.

        'print header of each page here, if any.
        tmpText = " Index  Measured     Type    Incident  Reflected     Date         Time     "
        yPos = topMargin + (lineCount * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(tmpText, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat)
        lineCount += 1

        tmpText = "         Value                Sensor    Sensor                              "
        yPos = topMargin + (lineCount * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(tmpText, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat)
        lineCount += 1

        tmpText = "-----------------------------------------------------------------------------"
        yPos = topMargin + (lineCount * printFont.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(tmpText, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat)
        lineCount += 1

        While lineCount <= lpp And indexOfNextLineToPrint <= linesToPrint.GetUpperBound(0)
            ' The text was split on CR only, so each piece after the first starts with LF, which
            ' Trim removes.
            tmpText = linesToPrint(indexOfNextLineToPrint).Trim()
            If Not tmpText Is Nothing Then
                yPos = topMargin + (lineCount * printFont.GetHeight(ev.Graphics))
                ev.Graphics.DrawString(tmpText, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat)
                lineCount += 1
            End If
            indexOfNextLineToPrint += 1
        End While
        yPos = topMargin + ((lineCount + 2) * printFont.GetHeight(ev.Graphics))
        tmpText = "- " + CStr(pageCntr) + " -"
        pageCntr += 1
        ' The page number starts at half the page width rather than being centred on it.
        ev.Graphics.DrawString(tmpText, printFont, System.Drawing.Brushes.Black, CSng(ev.PageBounds.Width / 2), yPos, New StringFormat)


        ' The string ends with AppendLine's line break, so its last split piece is always empty.
        ' Reaching the upper bound therefore means nothing is left to print. Resetting the index
        ' and page number lets the same document render again, e.g. printing from the preview.
        If indexOfNextLineToPrint < linesToPrint.GetUpperBound(0) Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
            indexOfNextLineToPrint = 0
            pageCntr = 1
        End If

    End Sub

    ''' <summary>
    ''' Page number drawn on the next page; callers set it to 1 before each print or preview.
    ''' </summary>
    Private pageCntr As Integer = 0

    ''' <summary>
    ''' Pads each column to a fixed width (8, 12, 10, 10, 11, 13, 13) so the rows line up under the
    ''' header text in pd_PrintPage. The selected rows are used, or all rows when none are selected.
    ''' Nothing is returned, after a message, when lv is empty.
    ''' </summary>
    Private Function LVContentsToPrintedString() As String
        Dim sb As New System.Text.StringBuilder

        sb.Clear()

        If lv.SelectedItems.Count <= 0 Then
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to copy", "Copy Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
            For i As Integer = 0 To lv.Items.Count - 1
                Dim lvi As ListViewItem = lv.Items(i)
                sb.AppendLine(lvi.SubItems(0).Text.PadRight(8) + lvi.SubItems(1).Text.PadRight(12) + lvi.SubItems(2).Text.PadRight(10) + lvi.SubItems(3).Text.PadRight(10) + lvi.SubItems(4).Text.PadRight(11) + lvi.SubItems(5).Text.PadRight(13) + lvi.SubItems(6).Text.PadRight(13))

            Next
        Else
            For Each lvi As ListViewItem In lv.SelectedItems
                sb.AppendLine(lvi.SubItems(0).Text.PadRight(8) + lvi.SubItems(1).Text.PadRight(12) + lvi.SubItems(2).Text.PadRight(10) + lvi.SubItems(3).Text.PadRight(10) + lvi.SubItems(4).Text.PadRight(11) + lvi.SubItems(5).Text.PadRight(13) + lvi.SubItems(6).Text.PadRight(13))
            Next
        End If
        Return sb.ToString


    End Function

    Private Sub PrintListView(ByVal pd As System.Drawing.Printing.PrintDocument)
        Try
            strToPrint = LVContentsToPrintedString()
            ' In Visual Basic a string compared with = to Nothing also matches the empty string,
            ' so both cases are caught here.
            If strToPrint = Nothing Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If

            If strToPrint.Length <= 0 Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If
            printFont = New System.Drawing.Font("Consolas", 8.25)
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            linesToPrint = strToPrint.Split(Chr(13))
            indexOfNextLineToPrint = 0
            pd.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        pd = New System.Drawing.Printing.PrintDocument
        pageCntr = 1
        PrintListView(pd)

    End Sub

    ''' <summary>
    ''' The preview dialog renders pages by raising PrintPage on pd, so the handler and print state
    ''' must be set before ShowDialog.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        pd = New System.Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        printFont = New System.Drawing.Font("Consolas", 8.25)

        strToPrint = LVContentsToPrintedString()
        If strToPrint Is Nothing Then Exit Sub

        linesToPrint = strToPrint.Split(Chr(13))
        indexOfNextLineToPrint = 0
        pageCntr = 1
        ppDlg = New PrintPreviewDialog
        ppDlg.Document = pd
        ppDlg.ShowDialog()

    End Sub

    Public Delegate Sub updateList()

    ''' <summary>
    ''' When called from the timer thread, it posts itself to the UI thread with BeginInvoke and
    ''' returns without waiting. On the UI thread it moves all buffered rows into lv under the lock,
    ''' empties the buffer, updates the count label, and optionally scrolls to the end. The data
    ''' event waits on the lock until this finishes.
    ''' </summary>
    Private Sub AddNewestUpdates()
        If Me.InvokeRequired Then
            Dim method As New updateList(AddressOf AddNewestUpdates)
            BeginInvoke(method)
        Else
            SyncLock updateDataBuffer
                lv.SuspendLayout()
                For Each li As ListViewItem In updateDataBuffer
                    With lv.Items.Add(li.Text)
                        ' Rows in updateDataBuffer carry no Tag, so this stores 0.0.
                        .Tag = CType(li.Tag, Double)
                        .SubItems.Add(li.SubItems(1).Text)
                        .SubItems.Add(li.SubItems(2).Text)
                        .SubItems.Add(li.SubItems(3).Text)
                        .SubItems.Add(li.SubItems(4).Text)
                        .SubItems.Add(li.SubItems(5).Text)
                        .SubItems.Add(li.SubItems(6).Text)
                    End With
                Next
                updateDataBuffer.Clear()
                lblCount.Text = lblCount.Tag.ToString + lv.Items.Count.ToString
                If blnShowMostRecent Then lv.EnsureVisible(lv.Items.Count - 1)
                lv.ResumeLayout()
            End SyncLock
        End If
    End Sub

    Private Sub updateTmr_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles updateTmr.Elapsed
        ' Count is read without the lock as a cheap early exit; a row added just after the check
        ' is flushed on the next tick.
        If updateDataBuffer.Count > 0 Then AddNewestUpdates()
    End Sub


    Private Sub ShowMostRecentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMostRecentToolStripMenuItem.Click
        ' Checked state toggles on click; the next flush reads the copied flag.
        blnShowMostRecent = ShowMostRecentToolStripMenuItem.Checked
    End Sub
End Class
