' Handles the strip chart's user interaction: saving and restoring its appearance, zooming and
' scrolling the time window, choosing span and vertical resolution from context menus, copying
' trace data to the clipboard and clearing data. State is shared through fields such as _traces,
' the per-trace color and marker fields and _panAndZoomMode, and through the numeric controls
' udLeftN, udWidthN, udTopN and udHeightN. Menu handlers write a chosen span into udWidthN or a
' resolution into udHeightN, then refresh pg on the parent frmMain so the graph is redrawn. A copy
' starts on btnCopy, runs in BackgroundWorker1's DoWork handler and hands its text to
' SetClipboardText, which moves the clipboard work back to the UI thread. Appearance changes call
' SaveSettings before the refresh.
#Region "   Imports Statements"

Imports System.Math
Imports System.Text

#End Region

Partial Public Class UStripChart
  Inherits UserControl

#Region "   Declarations"

#End Region

#Region "   Methods - Private"

  ''' <summary>
  ''' Copies the current appearance fields into My.Settings; it only assigns values and never calls
  ''' My.Settings.Save itself.
  ''' </summary>
  Friend Sub SaveSettings()

    With My.Settings
      .STRIP_CHART_BACKGROUND = Me.pbGraph.BackColor
      .STRIP_CHART_GRID_COLOR = _gridColor
      .STRIP_CHART_GRID_ON_TOP = Me._drawGridLast
      .STRIP_CHART_MARKER_COLOR = _markerColor
      ' Enum styles are stored as Integer, so reading them back needs a cast to the enum type.
      .STRIP_CHART_MARKER_TYPE = CInt(Me._markerStyle)
      .STRIP_CHART_SHOW_GRID = Me._showGrid
      .STRIP_CHART_SHOW_MARKERS = Me._showMarkers
      .STRIP_CHART_TRACE_COLOR = _traceColor

      .STRIP_CHART_TRACE_SMOOTHING = _smoothing

      .STRIP_CHART_MARKER1_COLOR = Me._markerColor1
      .STRIP_CHART_MARKER2_COLOR = Me._markerColor2
      .STRIP_CHART_MARKER3_COLOR = Me._markerColor3
      .STRIP_CHART_MARKER4_COLOR = Me._markerColor4

      .STRIP_CHART_MARKER1_TYPE = CStr(CInt(_markerStyle1))
      .STRIP_CHART_MARKER2_TYPE = CInt(_markerStyle2)
      .STRIP_CHART_MARKER3_TYPE = CInt(_markerStyle3)
      .STRIP_CHART_MARKER4_TYPE = CInt(_markerStyle4)

      .STRIP_CHART_TRACE1_COLOR = _traceColor1
      .STRIP_CHART_TRACE2_COLOR = _traceColor2
      .STRIP_CHART_TRACE3_COLOR = _traceColor3
      .STRIP_CHART_TRACE4_COLOR = _traceColor4

      .STRIP_CHART_TRACE1_STYLE = CInt(_traceLineStyle1)
    End With
  End Sub


  ''' <summary>
  ''' Restores default appearance for the background, the grid and all four traces and their
  ''' markers, then resets span, resolution, reference level and scrolling mode, and saves the
  ''' result.
  ''' </summary>
  Private Sub DefaultsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles DefaultsToolStripMenuItem.Click

    pbGraph.BackColor = DEFAULT_GRAPH_BACKGROUND_COLOR
    _gridColor = DEFAULT_GRAPH_GRID_COLOR
    _drawGridLast = DEFAULT_DRAW_GRID_LAST

    _traceColor1 = Color.Blue
    _traceVisible1 = DEFAULT_SHOW_TRACE
    mnuShowTrace1.Checked = True
    _markerVisible1 = DEFAULT_SHOW_MARKERS
    _markerColor1 = DEFAULT_GRAPH_MARKER_COLOR
    _markerStyle1 = DEFAULT_MARKER_STYLE
    mnuShowMarkers1.Checked = True

    ' Each per-trace block copies its defaults into the matching CTrace only when that trace
    ' exists, so this runs safely with fewer than four traces or after ClearTraceData set _traces
    ' to Nothing.
    If _traces IsNot Nothing AndAlso _traces.Count > 0 Then
      _traces(0)._traceColor = _traceColor1
      _traces(0)._traceVisible = DEFAULT_SHOW_TRACE
      _traces(0)._markerColor = _markerColor1
      _traces(0)._markerStyle = _markerStyle1
      _traces(0)._markerVisible = _markerVisible1
    End If

    _traceColor2 = Color.Red
    _traceVisible2 = DEFAULT_SHOW_TRACE
    mnuShowTrace2.Checked = True

    _markerVisible2 = DEFAULT_SHOW_MARKERS
    _markerColor2 = DEFAULT_GRAPH_MARKER_COLOR
    _markerStyle2 = DEFAULT_MARKER_STYLE
    mnuShowMarkers2.Checked = True

    If _traces IsNot Nothing AndAlso _traces.Count > 1 Then
      _traces(1)._traceColor = _traceColor2
      _traces(1)._traceVisible = DEFAULT_SHOW_TRACE
      _traces(1)._markerColor = _markerColor2
      _traces(1)._markerStyle = _markerStyle2
      _traces(1)._markerVisible = _markerVisible2
    End If

    _traceColor3 = Color.Green
    _traceVisible3 = DEFAULT_SHOW_TRACE
    mnuShowTrace3.Checked = True

    _markerVisible3 = DEFAULT_SHOW_MARKERS
    _markerColor3 = DEFAULT_GRAPH_MARKER_COLOR
    _markerStyle3 = DEFAULT_MARKER_STYLE
    mnuShowMarkers3.Checked = True

    If _traces IsNot Nothing AndAlso _traces.Count > 2 Then
      _traces(2)._traceColor = _traceColor3
      _traces(2)._traceVisible = DEFAULT_SHOW_TRACE
      _traces(2)._markerColor = _markerColor3
      _traces(2)._markerStyle = _markerStyle3
      _traces(2)._markerVisible = _markerVisible3
    End If

    _traceColor4 = Color.Yellow
    _traceVisible4 = DEFAULT_SHOW_TRACE
    mnuShowTrace4.Checked = True

    _markerVisible4 = DEFAULT_SHOW_MARKERS
    _markerColor4 = DEFAULT_GRAPH_MARKER_COLOR
    _markerStyle4 = DEFAULT_MARKER_STYLE
    mnuShowMarkers4.Checked = True

    If _traces IsNot Nothing AndAlso _traces.Count > 3 Then
      _traces(3)._traceColor = _traceColor4
      _traces(3)._traceVisible = DEFAULT_SHOW_TRACE
      _traces(3)._markerColor = _markerColor4
      _traces(3)._markerStyle = _markerStyle4
      _traces(3)._markerVisible = _markerVisible4
    End If

    _showTrace = DEFAULT_SHOW_TRACE
    _traceColor = DEFAULT_TRACE_COLOR

    GridVisibleToolStripMenuItem.Checked = DEFAULT_SHOW_GRID
    _showGrid = DEFAULT_SHOW_GRID
    _showMarkers = DEFAULT_SHOW_MARKERS
    _markerStyle = DEFAULT_MARKER_STYLE
    _drawGridLast = DEFAULT_DRAW_GRID_LAST
    ' PerformClick raises the item's Click event, so that item's own handler applies the setting
    ' instead of repeating its logic here.
    AntiAliasToolStripMenuItem.PerformClick()
    pbGraph.Refresh()

    ' Raises udRefLevel_ValueChanged, which copies 20 into udTopN and rewrites the top and bottom
    ' scale labels.
    udRefLevel.Value = 20

    ' Choosing 10 dB/div and 10 sec through their handlers also updates the menu checks, label
    ' texts, udHeightN and udWidthN.
    mnu10dBdiv.PerformClick()
    mnu10sec.PerformClick()
    ' SelectedIndexChanged fires only if the index actually changes; when it does, the handler
    ' leaves pan-and-zoom mode.
    cboScrolling.SelectedIndex = 0
    SaveSettings()
    DirectCast(MDIParent, frmMain).pg.Refresh()
  End Sub


  ''' <summary>
  ''' Cancelling the color dialog leaves the marker color and the saved settings unchanged.
  ''' </summary>
  Private Sub MarkerColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
      _markerColor = dlgColor.Color
      SaveSettings()
      DirectCast(MDIParent, frmMain).pg.Refresh()
    End If
  End Sub


  ''' <summary>
  ''' Narrows the window around its current center: the width is divided by ZOOM_FACTOR, kept within
  ''' 1 to MAX_SPAN, and the left edge is set so the center stays put. With left 10 and width 20 the
  ''' center is 20; for a factor of 2 the new width is 10 and the new left is 15.
  ''' </summary>
  Private Sub ZoomIn()
    Dim curCenter As Single, newLeft As Single
    Dim newSpan As Single

    curCenter = udLeftN.Value + udWidthN.Value * 0.5

    newLeft = 0
    newSpan = udWidthN.Value / ZOOM_FACTOR

    If newSpan < 1 Then
      newSpan = 1
    ElseIf newSpan > MAX_SPAN Then
      newSpan = MAX_SPAN
    End If

    ' The left edge is clamped at 0 instead of going negative, so near the start the center shifts
    ' right rather than staying fixed.
    If curCenter - newSpan * 0.5 < 0 Then
      newLeft = 0
    Else
      newLeft = curCenter - newSpan * 0.5
    End If

    udWidthN.Value = CDec(newSpan)
    udLeftN.Value = CDec(newLeft)
  End Sub


  ''' <summary>
  ''' Mirror of ZoomIn with the width multiplied by ZOOM_FACTOR. With left 0 and width 4, a factor
  ''' of 2 gives width 8; 2 - 4 is below 0, so left stays 0 and the center moves from 2 to 4.
  ''' </summary>
  Private Sub ZoomOut()
    Dim curCenter As Single, newLeft As Single, newSpan As Single

    curCenter = udLeftN.Value + udWidthN.Value * 0.5

    newLeft = 0
    newSpan = udWidthN.Value * ZOOM_FACTOR

    If newSpan < 1 Then
      newSpan = 1
    ElseIf newSpan > MAX_SPAN Then
      newSpan = MAX_SPAN
    End If

    If curCenter - newSpan * 0.5 < 0 Then
      newLeft = 0
    Else
      newLeft = curCenter - newSpan * 0.5
    End If

    udWidthN.Value = CDec(newSpan)
    udLeftN.Value = CDec(newLeft)
  End Sub


  ''' <summary>
  ''' Re-centers after udWidthN changes, using PrevVal as the old width to find the old center. With
  ''' left 10, old width 20 and new width 10, the center is 20 and the new left is 15.
  ''' </summary>
  Private Sub ZoomSpan()

    Dim curCenter As Single, newLeft As Single, newSpan As Single, oldSpan As Single

    If _panAndZoomMode = True Then
      Debug.WriteLine("ZoomSpan")
    End If
    ' An unchanged width means there is nothing to re-center, so the method returns.
    If udWidthN.PrevVal = udWidthN.Value Then
      Exit Sub
    End If

    oldSpan = udWidthN.PrevVal
    curCenter = udLeftN.Value + oldSpan * 0.5
    newLeft = 0

    If curCenter - udWidthN.Value * 0.5 < 0 Then
      newLeft = 0
    Else
      newLeft = CSng(curCenter - udWidthN.Value * 0.5)
    End If

    ' PrevVal is updated before udLeftN changes, so any call made after this point sees equal
    ' values and returns at the check above.
    udWidthN.PrevVal = udWidthN.Value

    If udLeftN.Value <> newLeft Then
      udLeftN.Value = newLeft
    End If
  End Sub


  ''' <summary>
  ''' Zooming works in pan-and-zoom mode, so the button switches into it first when needed.
  ''' </summary>
  Private Sub tsbtnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If _panAndZoomMode = False Then
      EnterZoomAndPanMode()
    End If
    ZoomIn()
  End Sub


  Private Sub tsbtnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If _panAndZoomMode = False Then
      EnterZoomAndPanMode()
    End If
    ZoomOut()
  End Sub


  Private Sub Trace1ColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
      _traceColor = dlgColor.Color
      lblMousePos.ForeColor = dlgColor.Color
      SaveSettings()
      DirectCast(MDIParent, frmMain).pg.Refresh()
    End If
  End Sub


  ''' <summary>
  ''' The menu item's Checked state after the click becomes the grid-on-top setting.
  ''' </summary>
  Private Sub GridOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridOnTopToolStripMenuItem.Click
    _drawGridLast = GridOnTopToolStripMenuItem.Checked
    SaveSettings()
    DirectCast(MDIParent, frmMain).pg.Refresh()
  End Sub


  ''' <summary>
  ''' Only a plain left click starts a drag; Ctrl+click and other buttons are ignored. Capturing the
  ''' mouse keeps move events coming when the pointer leaves pbGraph, and the X position becomes the
  ''' reference for scrolling.
  ''' </summary>
  Private Sub pbGraph_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles pbGraph.MouseDown
    If e.Button <> Windows.Forms.MouseButtons.Left OrElse My.Computer.Keyboard.CtrlKeyDown = True Then
      Exit Sub
    End If
    pbGraph.Capture = True
    _mouseScrollRefX = e.X
  End Sub


  Private Sub pbGraph_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles pbGraph.MouseUp
    ' In pan-and-zoom mode the capture is kept when the button is released.
    If _panAndZoomMode Then Exit Sub
    pbGraph.Capture = False
  End Sub


  ''' <summary>
  ''' The wheel steps through the span menu: scrolling down clicks the item after the checked one
  ''' and scrolling up clicks the item before it, in cmnuSpan order. At either end of the list
  ''' nothing happens.
  ''' </summary>
  Private Sub pbGraph_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles pbGraph.MouseWheel
    If e.Delta < -1 Then
      'scrolled down
      Dim selectedItem As ToolStripMenuItem = Nothing
      Dim nextItem As ToolStripMenuItem = Nothing
      ' Entries that are not menu items, such as separators, are skipped; after the checked item
      ' is found, the first menu item that follows is taken.
      For Each item In cmnuSpan.Items
        If IsNothing(selectedItem) Then
          If TypeOf item Is ToolStripMenuItem Then
            If DirectCast(item, ToolStripMenuItem).Checked = True Then
              selectedItem = DirectCast(item, ToolStripMenuItem)
            End If
          End If
        Else
          If TypeOf item Is ToolStripMenuItem Then
            nextItem = DirectCast(item, ToolStripMenuItem)
            Exit For
          End If
        End If
      Next
      If Not IsNothing(nextItem) Then
        nextItem.PerformClick()
      End If

    ElseIf e.Delta > 1 Then
      'scrolled up
      Dim selectedItem As ToolStripMenuItem = Nothing
      Dim previousItem As ToolStripMenuItem = Nothing
      ' previousItem holds the last unchecked item seen before the checked one, so it stays
      ' Nothing when the first item is checked. If no item is checked, the loop ends holding the
      ' last item, and that item is clicked.
      For Each item In cmnuSpan.Items
        If TypeOf item Is ToolStripMenuItem Then
          If DirectCast(item, ToolStripMenuItem).Checked = True Then
            selectedItem = DirectCast(item, ToolStripMenuItem)
            Exit For
          Else
            previousItem = DirectCast(item, ToolStripMenuItem)
          End If
        End If
      Next
      If Not IsNothing(previousItem) Then previousItem.PerformClick()
    End If

  End Sub


  Private Sub cboSpan_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs)
  End Sub


  ''' <summary>
  ''' The graph width leaves room on the right for the scale labels: the bottom label's width plus 6
  ''' and 13 pixels. The labels are lined up on the graph's right edge, at the top, middle and
  ''' bottom. SuspendLayout and ResumeLayout group these moves into one layout pass.
  ''' </summary>
  Private Sub UStripChart_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Me.SuspendLayout()
    pbGraph.Width = Me.ClientRectangle.Width - (lbl_80dBm.Width + 6 + 13)
    pbGraph.Height = Me.ClientRectangle.Height - pbGraph.Top - 13

    lbldBDiv.Left = pbGraph.Right
    lbl20dBm.Left = pbGraph.Right
    lbl_80dBm.Left = pbGraph.Right

    lbldBDiv.Top = CInt(pbGraph.Top + pbGraph.Height / 2)
    lbl20dBm.Top = CInt(pbGraph.Top - lbldBDiv.Height / 2)
    lbl_80dBm.Top = pbGraph.Top + pbGraph.Height - (lbl_80dBm.Height)
    Me.ResumeLayout()
  End Sub


  Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

    ' RunWorkerAsync throws InvalidOperationException if the worker is still busy from an earlier
    ' click, so a click during a running copy is ignored.
    If BackgroundWorker1.IsBusy Then Exit Sub
    ' DoWork (CopyDataToClipboard) runs on a thread-pool thread; SetClipboardText restores the
    ' button text once the clipboard is set.
    BackgroundWorker1.RunWorkerAsync()
    btnCopy.Text = "Working..."

  End Sub


  ''' <summary>
  ''' The clipboard must be used from the UI thread. When called from the worker, the method posts
  ''' itself to the UI thread with BeginInvoke, and that second call does the work. Failures, such
  ''' as the clipboard being held by another process, are shown as a message instead of being
  ''' thrown.
  ''' </summary>
  Private Sub SetClipboardText(ByVal txt As String)
    Try
      If Me.InvokeRequired Then
        Dim setTextDelegate As New SetText(AddressOf SetClipboardText)
        ' BeginInvoke returns at once, so the worker does not wait for the clipboard work to
        ' finish.
        Me.BeginInvoke(setTextDelegate, New Object() {(txt)})

      Else
        Clipboard.Clear()
        Clipboard.SetText(txt)
        btnCopy.Text = "Copy"
      End If
    Catch ex As Exception
      MessageBox.Show("Error during copy. Please try again.", "Copy to Clipboard Error", MessageBoxButtons.OK)
    End Try
  End Sub


  ''' <summary>
  ''' Builds tab-separated text with two header lines, the second holding the current culture name,
  ''' so a reader can tell which decimal separator was used. For each trace with points it writes an
  ''' SN line, the start-time label text and then one line per point: index, X, and Y with three
  ''' decimals. It returns Nothing when _traces is Nothing or a point fails to format.
  ''' </summary>
  Private Function CopyofData() As String
    Dim txt As New StringBuilder
    Dim ErrInCopy As Boolean = False

    If Not IsNothing(_traces) Then

      txt.AppendLine("PMA-12 Strip Chart 1.1")
      txt.AppendLine("LANG 1.1:" & System.Threading.Thread.CurrentThread.CurrentCulture.Name)

      For Each t As CTrace In _traces
        If t._trace.Length > 0 Then

          ' TypeName gives "Object" when _source is a plain Object, so the serial number stored on
          ' the trace is used instead of one read from the source.
          If TypeName(t._source) = "Object" Then
            txt.AppendLine("SN: " & t._SN)
          Else
            txt.AppendLine("SN: " & t._source.SN)
          End If
          txt.Append(Me.lblStartTime.Text & vbCrLf)


          For i As Integer = 0 To t._trace.GetUpperBound(0)
            Try
              txt.Append(i.ToString & ControlChars.Tab & t._trace(i).X.ToString & ControlChars.Tab & t._trace(i).Y.ToString("F3") & vbCrLf)
            Catch ex As Exception
              MessageBox.Show("Error during copy", "Strip Chart")
              ErrInCopy = True
              Return Nothing
            End Try
          Next
        End If
        ' Two blank lines follow every trace, including empty ones, to separate the blocks.
        txt.AppendLine()
        txt.AppendLine()
      Next
      Return txt.ToString
    End If


  End Function


  ''' <summary>
  ''' Worker-thread body of a copy: same layout as CopyofData, but with a header built from
  ''' FILE_TYPE_NAME_1 and FILE_TYPE_VERSION_1 and always using the stored _SN.
  ''' </summary>
  Private Sub CopyDataToClipboard(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
  Handles BackgroundWorker1.DoWork

    Dim txt As New StringBuilder
    Dim ErrInCopy As Boolean = False

    If Not IsNothing(_traces) Then

      txt.AppendLine(FILE_TYPE_NAME_1 & ", " & FILE_TYPE_VERSION_1)

      For Each t As CTrace In _traces
        If t._trace.Length > 0 Then

          txt.AppendLine("SN: " & t._SN)
          txt.Append(Me.lblStartTime.Text & vbCrLf)

          For i As Integer = 0 To t._trace.GetUpperBound(0)
            Try

              txt.Append(i.ToString & ControlChars.Tab & t._trace(i).X.ToString & ControlChars.Tab & t._trace(i).Y.ToString("F3") & vbCrLf)
            Catch ex As Exception
              MessageBox.Show("Error during copy", "Strip Chart")
              ErrInCopy = True
              ' Exit For leaves only this trace's loop; the remaining traces are still formatted,
              ' but ErrInCopy keeps the text off the clipboard.
              Exit For
            End Try
          Next
        End If
        txt.AppendLine()
        txt.AppendLine()
      Next

      If Not ErrInCopy Then
        SetClipboardText(txt.ToString)
      End If
    End If
  End Sub


  ''' <summary>
  ''' Holding objSLClear, this stops data generation, disables and drops the timer, stops and drops
  ''' the stopwatch, and then drops all traces. After this, _traces is Nothing, which the null
  ''' checks in the Defaults and copy handlers allow for.
  ''' </summary>
  Private Sub ClearTraceData()
    SyncLock objSLClear
      chkGenerateData.Checked = False

      If Not IsNothing(_tmr) Then
        _tmr.Enabled = False
        _tmr = Nothing
      End If
      If Not IsNothing(_sw) Then
        _sw.Stop()
        _sw = Nothing
      End If

      _startTime = Nothing
      _traces = Nothing
      _traceAvailable = False
      pbGraph.Refresh()

    End SyncLock
  End Sub


  Private Sub btnClearData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearData.Click
    If MessageBox.Show("Are you sure you want to clear all of the trace data?", _
                       "Clear All Trace Data", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
      ClearTraceData()
    End If

  End Sub


  ''' <summary>
  ''' Index 0 is scrolling mode, which leaves pan-and-zoom and restores the width of the checked
  ''' span item. Index 1 enters pan-and-zoom mode.
  ''' </summary>
  Private Sub cboScrolling_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboScrolling.SelectedIndexChanged

    Dim busy As Boolean = False

    If busy = True Then
      busy = False
      Exit Sub
    End If

    Select Case cboScrolling.SelectedIndex
      Case 0
        _enteringExitingPanAndZoomMode = True
        chkFixStartN.Checked = False
        _panAndZoomMode = False
        _enteringExitingPanAndZoomMode = False
        ExitZoomAndPanMode()
        ' Lets pending UI messages run before the span width is restored.
        Application.DoEvents()
        Dim item As ToolStripMenuItem
        ' The checked span item's Tag holds its width, so copying it back returns the window to
        ' the chosen span.
        For Each item In cmnuSpan.Items
          If item.Checked = True Then
            udWidthN.Value = CType(item.Tag, Decimal)
          End If
        Next

      Case 1
        EnterZoomAndPanMode()

    End Select
  End Sub


  Private Sub SelectNextGreaterSpan(ByVal minimumSpan As Single)

  End Sub


  ''' <summary>
  ''' One handler serves every span item. It unchecks all items and then checks the clicked one, so
  ''' only one stays checked. The label shows the label's Tag prefix, the item text and the arrow.
  ''' The item's Tag, converted to Decimal, becomes the window width.
  ''' </summary>
  Private Sub M1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles _
    mnu1sec.Click, mnu3sec.Click, mnu10sec.Click, mnu30sec.Click, mnu1min.Click, mnu3min.Click, mnu10min.Click, _
    mnu30min.Click, mnu1hr.Click, mnu3hr.Click, mnu10hr.Click

    Dim selectedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

    For Each item As ToolStripMenuItem In cmnuSpan.Items
      item.Checked = False
    Next

    selectedItem.Checked = True
    Me.lblSpan.Text = Me.lblSpan.Tag.ToString & selectedItem.Text & strDownArrow
    lblSpan.BackColor = Color.FromKnownColor(KnownColor.Control)

    udWidthN.Value = CType(selectedItem.Tag, Decimal)

    DirectCast(Me.MDIParent, frmMain).pg.Refresh()

  End Sub


  ''' <summary>
  ''' Outlines the label and opens the resolution menu just below its bottom-left corner;
  ''' PointToScreen turns client coordinates into screen coordinates. cmnuVertRes_Closed removes the
  ''' outline.
  ''' </summary>
  Private Sub lblVerRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVerRes.Click

    lblVerRes.BorderStyle = BorderStyle.FixedSingle
    Me.cmnuVertRes.Show(Me.PointToScreen(New Point(lblVerRes.Left, lblVerRes.Top + _
                                                   lblVerRes.Height - 1)))

  End Sub


  ''' <summary>
  ''' Same single-check pattern as the span menu; the item's Tag becomes udHeightN, the height of
  ''' the vertical range.
  ''' </summary>
  Private Sub mnu1dBdiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnu1dBdiv.Click, mnu2dBdiv.Click, mnu5dBdiv.Click, _
    mnu10dBdiv.Click, mnu_2dBdiv.Click, mnu_5dBdiv.Click, mnu_1dBdiv.Click

    Dim selectedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

    For Each item As ToolStripMenuItem In cmnuVertRes.Items
      item.Checked = False
    Next


    selectedItem.Checked = True
    lblVerRes.Text = lblVerRes.Tag.ToString & selectedItem.Text & strDownArrow
    lblVerRes.BackColor = Color.FromKnownColor(KnownColor.Control)

    udHeightN.Value = CInt(selectedItem.Tag)
    ' The bottom scale value is top minus height: with top 20 and height 100 the label reads
    ' "-80.0" followed by its Tag text.
    lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") & CStr(lbl_80dBm.Tag)
    ' Heights of 10 or more show the per-division value as a whole number; smaller heights show
    ' one decimal.
    If CInt(udHeightN.Value) >= 10 Then
      lbldBDiv.Text = CInt(udHeightN.Value / GRAPH_DEFAULT_TOP).ToString & lbldBDiv.Tag.ToString
    Else
      lbldBDiv.Text = (udHeightN.Value / GRAPH_DEFAULT_TOP).ToString("#0.0") & lbldBDiv.Tag.ToString
    End If

    DirectCast(Me.MDIParent, frmMain).pg.Refresh()
  End Sub


  ''' <summary>
  ''' Removes the outline drawn when the menu was opened from its label.
  ''' </summary>
  Private Sub cmnuSpan_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) _
    Handles cmnuSpan.Closed
    lblSpan.BorderStyle = BorderStyle.None
  End Sub


  Private Sub cmnuVertRes_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) _
    Handles cmnuVertRes.Closed
    lblVerRes.BorderStyle = BorderStyle.None
  End Sub


  ''' <summary>
  ''' Hover highlight; MouseLeave and a menu selection both return the label to the Control color.
  ''' </summary>
  Private Sub lblSpan_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.MouseEnter
    lblSpan.BackColor = Color.FromKnownColor(KnownColor.GradientActiveCaption)
  End Sub


  Private Sub lblSpan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.MouseLeave
    lblSpan.BackColor = Color.FromKnownColor(KnownColor.Control)
  End Sub


  Private Sub lblVerRes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.MouseEnter
    lblVerRes.BackColor = Color.FromKnownColor(KnownColor.GradientActiveCaption)
  End Sub


  Private Sub lblVerRes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.MouseLeave
    lblVerRes.BackColor = Color.FromKnownColor(KnownColor.Control)
  End Sub


  ''' <summary>
  ''' Hides each toolbar control whose right edge lies past lblOverFlow's right edge, so controls
  ''' that no longer fit in a narrow panel disappear.
  ''' </summary>
  Private Sub Panel1_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles _
    Panel1.Layout


    lblCursorValue.Visible = lblOverFlow.Right >= lblCursorValue.Right
    btnClearData.Visible = lblOverFlow.Right >= btnClearData.Right
    btnCopy.Visible = lblOverFlow.Right >= btnCopy.Right
    cboScrolling.Visible = lblOverFlow.Right >= cboScrolling.Right
    lblVerRes.Visible = lblOverFlow.Right >= lblVerRes.Right
    udRefLevel.Visible = lblOverFlow.Right >= udRefLevel.Right
    lblRefLvl.Visible = lblOverFlow.Right >= lblRefLvl.Right
    lblSpan.Visible = lblOverFlow.Right >= lblSpan.Right

    ' Taken together, these checks leave lblOverFlow visible, and in front, exactly when
    ' lblCursorValue or btnClearData has been hidden. For example, narrowing the panel until
    ' btnClearData.Right passes lblOverFlow.Right hides the button and shows the overflow label.
    If Not lblCursorValue.Visible Then
      lblOverFlow.Visible = True
      lblOverFlow.BringToFront()
    End If
    If Not btnClearData.Visible Then
      lblOverFlow.Visible = True
      lblOverFlow.BringToFront()
    End If
    If Not lblOverFlow.Visible Then
      lblOverFlow.Visible = True
      lblOverFlow.BringToFront()
    End If
    If lblCursorValue.Visible And lblOverFlow.Visible And btnClearData.Visible Then
      lblOverFlow.Visible = False
    End If



    ' Controls(1) of the up-down control is its edit box, and the HideCaret call is repeated in
    ' the related handlers below.
    HideCaret(CInt(udRefLevel.Controls(1).Handle))
  End Sub


  ''' <summary>
  ''' Any key other than a digit, minus or period is marked handled, so it never reaches the edit
  ''' box.
  ''' </summary>
  Private Sub udRefLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles udRefLevel.KeyPress
    If Not IsNumeric(e.KeyChar) And Not e.KeyChar = "-" And Not e.KeyChar = "." Then
      e.Handled = True
    End If

    HideCaret(CInt(udRefLevel.Controls(1).Handle))
  End Sub


  ''' <summary>
  ''' The reference level sets the top of the range, and both scale labels are rewritten: a level of
  ''' 20 with height 100 gives "20.0" at the top and "-80.0" at the bottom.
  ''' </summary>
  Private Sub udRefLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    udRefLevel.ValueChanged
    udTopN.Value = CSng(udRefLevel.Value)
    lbl20dBm.Text = CDbl(udRefLevel.Value).ToString("##0.0") & lbl20dBm.Tag.ToString
    lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") & CStr(lbl_80dBm.Tag)

    HideCaret(CInt(udRefLevel.Controls(1).Handle))

    ' Any exception raised by the refresh is caught and ignored, so a value change never throws
    ' from this handler.
    Try
      frmMain.pg.Refresh()
    Catch ex As Exception

    End Try

  End Sub

#End Region

End Class
