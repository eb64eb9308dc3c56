' Handles the strip chart control's toolbar, menus and value boxes, plus clipboard export and
' clearing of trace data. Span, vertical resolution and reference-level choices are written into
' udWidthN, udHeightN and udTopN, the axis labels are rebuilt from those values, and then the
' parent frmStripChart's appearance grid is refreshed. Per-trace marker and visibility menus
' update both a stored setting for slots 1 to 4 and the matching entry of _traces when it exists,
' so traces added later can pick up the setting. Clipboard export runs on BackgroundWorker1, and
' ClearTraceData takes objSLClear before it drops the trace list.
Imports System.Text
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

    'Copy data background thread
    Private Sub CopyDataToClipboard(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the BackgroundWorker thread started by CopyData2Clipboard. It builds one text
        ' block: a header line, then for each trace its SN, the start-time label text and one row
        ' per point. A row is "index<TAB>X<TAB>Y", with Y to three decimals, so point 5 with Y =
        ' -42.5 gives "5<TAB>X<TAB>-42.500".
        Dim stb As New StringBuilder(), error_ocurred As Boolean
        error_ocurred = False
        If Not IsNothing(_traces) Then
            stb.AppendLine(FILE_TYPE_NAME_1 & ", " & FILE_TYPE_VERSION_1)
            For Each t As CTrace In _traces
                ' A trace with no points writes neither its SN nor its start time, but the two
                ' blank separator lines below are still added for it.
                If t._trace.Length > 0 Then
                    stb.AppendLine("SN: " & t._SN)
                    stb.Append(lblStartTime.Text & vbCrLf)
                    For i As Integer = 0 To t._trace.GetUpperBound(0)
                        Try
                            stb.Append(i.ToString & vbTab & t._trace(i).X.ToString & vbTab & t._trace(i).Y.ToString("F3") & vbCrLf)
                        Catch ex As Exception
                            ' The first failing point ends that trace's loop. The flag then keeps
                            ' the partly built text off the clipboard, while later traces are
                            ' still walked.
                            MessageBox.Show("Error during copy", "Strip Chart")
                            error_ocurred = True
                            Exit For
                        End Try
                    Next
                End If
                stb.AppendLine()
                stb.AppendLine()
            Next
            ' When _traces is Nothing, nothing is written and the clipboard is left unchanged.
            If Not error_ocurred Then SetClipboardText(stb.ToString)
        End If
    End Sub

    'Clear trace data
    Friend Sub ClearTraceData()
        SyncLock objSLClear
            ' Generation is unchecked before the timer and stopwatch are dropped.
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
            ' Setting _traces to Nothing, rather than emptying it, is why other members here test
            ' IsNothing(_traces) before using it.
            _traces = Nothing
            _traceAvailable = False
            pbGraph.Refresh()
        End SyncLock
    End Sub
    Private Sub btnClearData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearData.Click
        ' Nothing is cleared unless the user answers Yes.
        If MessageBox.Show("Are you sure you want to clear all of the trace data?", _
                           "Clear All Trace Data", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            ClearTraceData()
        End If
    End Sub

    Private Sub cboScrolling_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScrolling.SelectedIndexChanged
        Dim m As Boolean = False
        If m Then m = False : Exit Sub
        Select Case cboScrolling.SelectedIndex
            ' _enteringExitingPanAndZoomMode is True only while chkFixStartN is unchecked and
            ' _panAndZoomMode is cleared, and it is lowered again before ExitZoomAndPanMode runs.
            Case SCROLLING_CMDS.CMD_AUTO_SCROLLING
                _enteringExitingPanAndZoomMode = True
                chkFixStartN.Checked = False
                _panAndZoomMode = False
                _enteringExitingPanAndZoomMode = False
                ExitZoomAndPanMode()
                ' DoEvents lets queued messages from leaving pan-and-zoom mode be processed before
                ' the span is restored.
                Application.DoEvents()
                ' The width comes back from the Tag of the checked span menu item, so auto-scroll
                ' resumes at the span last chosen from the menu.
                For Each e2 As ToolStripMenuItem In cmnuSpan.Items
                    If e2.Checked Then udWidthN.Value = CSng(CDec(e2.Tag))
                Next
            Case SCROLLING_CMDS.CMD_PAUSED
                EnterZoomAndPanMode()
        End Select
    End Sub
    Private Sub SelectNextGreaterSpan(ByVal minimumSpan As Single)
    End Sub

    Friend Property Span()
        Get

        End Get
        Set(ByVal Value)

        End Set
    End Property
    Friend Sub CopyData2Clipboard()
        ' RunWorkerAsync throws InvalidOperationException if a previous copy is still running, so a
        ' click during a running copy is ignored.
        If BackgroundWorker1.IsBusy Then Exit Sub
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Does the same mode switch as the scrolling combo box, but on return to auto-scrolling it
    ''' does not restore udWidthN from the span menu.
    ''' </summary>
    Friend Sub ScrollPause(ByVal scrollOrPause As SCROLLING_CMDS)
        Select Case scrollOrPause
            Case SCROLLING_CMDS.CMD_AUTO_SCROLLING
                _enteringExitingPanAndZoomMode = True
                chkFixStartN.Checked = False
                _panAndZoomMode = False
                _enteringExitingPanAndZoomMode = False
                ExitZoomAndPanMode()
                Application.DoEvents()
            Case SCROLLING_CMDS.CMD_PAUSED
                EnterZoomAndPanMode()
        End Select
    End Sub

    ''' <summary>
    ''' The reference level sets the graph top, and the lower label is the top minus the height. For
    ''' example, level 10 with height 100 shows "10.0" and "-90.0", each followed by its label's Tag
    ''' text.
    ''' </summary>
    Friend Sub SetReferenceLevel(ByVal newRefLevel As Single)
        udRefLevel.Value = CDec(newRefLevel)
        udTopN.Value = CSng(udRefLevel.Value)
        lbl20dBm.Text = CDbl(udRefLevel.Value).ToString("##0.0") & lbl20dBm.Tag.ToString
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") & CStr(lbl_80dBm.Tag)
        ' Controls(1) of the up-down box is its inner edit field, and its text caret is hidden
        ' after each update.
        HideCaret(CInt(udRefLevel.Controls(1).Handle))
        ' The cast fails when the parent is not a frmStripChart, and that exception is discarded
        ' so the level is still applied.
        Try
            CType(Parent, frmStripChart).pgAppearance.Refresh()
        Catch ex As Exception
        End Try
        Invalidate()
    End Sub

    Friend Sub SetVerticalResolution(ByVal tenthsOfAdBPerDiv As Integer)
        udHeightN.Value = CSng(CDec((tenthsOfAdBPerDiv / 10.0) * 10.0))
        lblVerRes.Text = lblVerRes.Tag.ToString & udHeightN.Value & strDownArrow
        lblVerRes.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") & CStr(lbl_80dBm.Tag)
        ' The per-division label shows whole numbers when the height, rounded with CInt, is at
        ' least 10, and otherwise one decimal place.
        If CInt(udHeightN.Value) >= 10 Then
            lbldBDiv.Text = CInt(udHeightN.Value / GRAPH_DEFAULT_TOP).ToString & lbldBDiv.Tag.ToString
        Else
            lbldBDiv.Text = (udHeightN.Value / GRAPH_DEFAULT_TOP).ToString("#0.0") & _
                             lbldBDiv.Tag.ToString
        End If
        CType(Parent, frmStripChart).pgAppearance.Refresh()
        Invalidate()
    End Sub

    ''' <summary>
    ''' spanIndex selects an entry of _standardSpans, in seconds. Indices 0 to 3 are shown in
    ''' seconds, 4 to 7 divided by 60 as minutes, and any higher index divided by 3600 as hours; a
    ''' stored 180 at index 5 would read "3 min ▼".
    ''' </summary>
    Friend Sub SetSpan(ByVal spanIndex)
        Select Case spanIndex
            Case 0, 1, 2, 3
                lblSpan.Text = _standardSpans(spanIndex).ToString & " sec ▼"
            Case 4, 5, 6, 7
                lblSpan.Text = (_standardSpans(spanIndex) / 60).ToString & " min ▼"
            Case Else
                lblSpan.Text = (_standardSpans(spanIndex) / 3600).ToString & " hrs ▼"
        End Select
        lblSpan.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        udWidthN.Value = CSng(CDec((_standardSpans(spanIndex))))
        ' The property grid is refreshed only when MDIParent is set.
        If Not IsNothing(MDIParent) Then CType(Parent, frmStripChart).pgAppearance.Refresh()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Works like a radio group: every span item is unchecked, then the clicked one is checked. Its
    ''' Tag holds the span width in seconds, which goes through Decimal into udWidthN.
    ''' </summary>
    Private Sub M1ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu1sec.Click, mnu3sec.Click, mnu10sec.Click, mnu30sec.Click, mnu1min.Click, mnu3min.Click, mnu10min.Click, mnu30min.Click, mnu1hr.Click, mnu3hr.Click, mnu10hr.Click
        Dim mt As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        For Each m As ToolStripMenuItem In cmnuSpan.Items
            m.Checked = False
        Next
        mt.Checked = True
        lblSpan.Text = lblSpan.Tag.ToString & mt.Text & strDownArrow
        lblSpan.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        udWidthN.Value = CSng(CDec(mt.Tag))
        CType(Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    Private Sub lblVerRes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.Click
        lblVerRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' The menu opens just under the label's bottom edge. The border set here marks the label
        ' as open until cmnuVertRes_Closed removes it.
        cmnuVertRes.Show(PointToScreen(New Point(lblVerRes.Left, lblVerRes.Top + lblVerRes.Height - 1)))
    End Sub

    ''' <summary>
    ''' Like the span menu, vertical-resolution items act as a radio group. Each item's Tag is taken
    ''' as a whole number through CInt before it sets the graph height, and the lower and
    ''' per-division labels are then rebuilt from it.
    ''' </summary>
    Private Sub mnu1dBdiv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu1dBdiv.Click, mnu2dBdiv.Click, mnu5dBdiv.Click, mnu10dBdiv.Click, mnu_2dBdiv.Click, mnu_5dBdiv.Click, mnu_1dBdiv.Click
        Dim mt As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        For Each m As ToolStripMenuItem In cmnuVertRes.Items
            m.Checked = False
        Next
        mt.Checked = True
        lblVerRes.Text = lblVerRes.Tag.ToString & CStr(mt.Text) & strDownArrow
        lblVerRes.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        udHeightN.Value = CSng(CDec(CInt(mt.Tag)))
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") & CStr(lbl_80dBm.Tag)
        If CInt(udHeightN.Value) >= 10 Then
            lbldBDiv.Text = CInt(udHeightN.Value / GRAPH_DEFAULT_TOP).ToString & lbldBDiv.Tag.ToString
        Else
            lbldBDiv.Text = (udHeightN.Value / GRAPH_DEFAULT_TOP).ToString("#0.0") & _
                             lbldBDiv.Tag.ToString
        End If
        CType(Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    Private Sub cmnuSpan_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuSpan.Closed
        lblSpan.BorderStyle = System.Windows.Forms.BorderStyle.None
    End Sub

    Private Sub cmnuVertRes_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuVertRes.Closed
        lblVerRes.BorderStyle = System.Windows.Forms.BorderStyle.None
    End Sub

    Private Sub lblSpan_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.MouseEnter
        lblSpan.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GradientActiveCaption)
    End Sub

    Private Sub lblSpan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.MouseLeave
        lblSpan.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
    End Sub
    Private Sub lblVerRes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.MouseEnter
        lblVerRes.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GradientActiveCaption)
    End Sub

    Private Sub lblVerRes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVerRes.MouseLeave
        lblVerRes.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
    End Sub

    ''' <summary>
    ''' After the first three lines lblOverFlow is always visible and in front. The last test hides
    ''' it again only when lblCursorValue and btnClearData are both visible, so it shows whenever
    ''' either of them has been hidden by the layout.
    ''' </summary>
    Private Sub Panel1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Panel1.Layout
        If Not lblCursorValue.Visible Then lblOverFlow.Visible = True : lblOverFlow.BringToFront()
        If Not btnClearData.Visible Then lblOverFlow.Visible = True : lblOverFlow.BringToFront()
        If Not lblOverFlow.Visible Then lblOverFlow.Visible = True : lblOverFlow.BringToFront()
        If lblCursorValue.Visible And lblOverFlow.Visible And btnClearData.Visible Then lblOverFlow.Visible = False
        HideCaret(CInt(udRefLevel.Controls(1).Handle))
    End Sub

    Private Sub udRefLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles udRefLevel.KeyPress
        ' Only digits, the minus sign and the decimal point reach the box. Any other key is marked
        ' handled and dropped.
        If Not IsNumeric(e.KeyChar) And Not e.KeyChar = "-" And Not e.KeyChar = _
            "." Then
            e.Handled = True
        End If
        HideCaret(CInt(udRefLevel.Controls(1).Handle))
    End Sub

    ''' <summary>
    ''' Typing or spinning the reference level goes through the same top-and-label update as
    ''' SetReferenceLevel, but without the Invalidate call.
    ''' </summary>
    Private Sub udRefLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udRefLevel.ValueChanged
        udTopN.Value = CSng(udRefLevel.Value)
        lbl20dBm.Text = CDbl(udRefLevel.Value).ToString("##0.0") & lbl20dBm.Tag.ToString
        lbl_80dBm.Text = (udTopN.Value - udHeightN.Value).ToString("##0.0") & CStr(lbl_80dBm.Tag)
        HideCaret(CInt(udRefLevel.Controls(1).Handle))
        Try
            CType(Parent, frmStripChart).pgAppearance.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblSpan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.Click
        lblSpan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        cmnuSpan.Show(PointToScreen(New Point(lblSpan.Left, lblSpan.Top + lblSpan.Height - 1)))
    End Sub

#Region " Smoothing Menu "

    Private Sub Smoothing(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastToolStripMenuItem.Click, AntiAliasToolStripMenuItem.Click, HighQualityToolStripMenuItem.Click
        ' The clicked item is picked out by comparing hash codes. Each case checks one of the
        ' three items, unchecks the other two and sets _smoothing, which SaveSettings then stores.
        Select Case sender.GetHashCode
            Case FastToolStripMenuItem.GetHashCode
                FastToolStripMenuItem.Checked = True
                AntiAliasToolStripMenuItem.Checked = False
                HighQualityToolStripMenuItem.Checked = False
                _smoothing = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
            Case AntiAliasToolStripMenuItem.GetHashCode
                FastToolStripMenuItem.Checked = False
                AntiAliasToolStripMenuItem.Checked = True
                HighQualityToolStripMenuItem.Checked = False
                _smoothing = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            Case HighQualityToolStripMenuItem.GetHashCode
                FastToolStripMenuItem.Checked = False
                AntiAliasToolStripMenuItem.Checked = False
                HighQualityToolStripMenuItem.Checked = True
                _smoothing = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        End Select
        SaveSettings()
        CType(Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a worker thread. When called off the UI thread, the
    ''' handler invokes itself through gpDel so that pbGraph.Refresh runs on the control's own
    ''' thread. Any exception from Invoke is discarded.
    ''' </summary>
    Private Sub _GUIUpdateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _GUIUpdateTimer.Elapsed
        If InvokeRequired Then
            Dim d As New gpDel(AddressOf _GUIUpdateTimer_Elapsed)
            Try
                Invoke(d, New Object() {sender, e})
            Catch ex As Exception
            End Try
        Else
            pbGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Colour menu item n sets the stored colour n and, when at least n traces exist, trace n-1. If
    ''' the dialog is cancelled nothing changes, but the property page is still refreshed.
    ''' </summary>
    Private Sub SetMarkerColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersColor1.Click, mnuMarkersColor2.Click, mnuMarkersColor3.Click, mnuMarkersColor4.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Select Case sender.GetHashCode
                Case mnuMarkersColor1.GetHashCode
                    _markerColor1 = dlgColor.Color
                    If Not IsNothing(_traces) Then
                        If _traces.Count >= 1 Then _traces(0)._markerColor = _markerColor1
                    End If
                Case mnuMarkersColor2.GetHashCode
                    _markerColor2 = dlgColor.Color
                    If Not IsNothing(_traces) Then
                        If _traces.Count >= 2 Then _traces(1)._markerColor = _markerColor2
                    End If
                Case mnuMarkersColor3.GetHashCode
                    _markerColor3 = dlgColor.Color
                    If Not IsNothing(_traces) Then
                        If _traces.Count >= 3 Then _traces(2)._markerColor = _markerColor3
                    End If
                Case mnuMarkersColor4.GetHashCode
                    _markerColor4 = dlgColor.Color
                    If Not IsNothing(_traces) Then
                        If _traces.Count >= 4 Then _traces(3)._markerColor = _markerColor4
                    End If
            End Select
            SaveSettings()
            CType(Parent, frmStripChart).pgAppearance.Refresh()
        End If
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Each click flips the item's check mark. The new state becomes the stored visibility for that
    ''' marker slot and is copied to the matching trace when it exists.
    ''' </summary>
    Private Sub mnuShowHideMarkers(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowMarkers1.Click, mnuShowMarkers2.Click, mnuShowMarkers3.Click, mnuShowMarkers4.Click
        Select Case sender.GetHashCode
            Case mnuShowMarkers1.GetHashCode
                mnuShowMarkers1.Checked = Not mnuShowMarkers1.Checked
                _markerVisible1 = mnuShowMarkers1.Checked
                If Not IsNothing(_traces) AndAlso _traces.Count > 0 Then _traces(0)._markerVisible = _markerVisible1
            Case mnuShowMarkers2.GetHashCode
                mnuShowMarkers2.Checked = Not mnuShowMarkers2.Checked
                _markerVisible2 = mnuShowMarkers2.Checked
                If Not IsNothing(_traces) AndAlso _traces.Count > 1 Then _traces(1)._markerVisible = _markerVisible2
            Case mnuShowMarkers3.GetHashCode
                mnuShowMarkers3.Checked = Not mnuShowMarkers3.Checked
                _markerVisible3 = mnuShowMarkers3.Checked
                If Not IsNothing(_traces) AndAlso _traces.Count > 2 Then _traces(2)._markerVisible = _markerVisible3
            Case mnuShowMarkers4.GetHashCode
                mnuShowMarkers4.Checked = Not mnuShowMarkers4.Checked
                _markerVisible4 = mnuShowMarkers4.Checked
                If Not IsNothing(_traces) AndAlso _traces.Count > 3 Then _traces(3)._markerVisible = _markerVisible4
        End Select
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Toggles trace visibility per slot in the same way as the marker handler. Here _traces is
    ''' used without a Nothing test.
    ''' </summary>
    Private Sub mnuShowHideTraces(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowTrace1.Click, mnuShowTrace2.Click, mnuShowTrace3.Click, mnuShowTrace4.Click
        Select Case sender.GetHashCode
            Case mnuShowTrace1.GetHashCode
                mnuShowTrace1.Checked = Not mnuShowTrace1.Checked
                _traceVisible1 = mnuShowTrace1.Checked
                If _traces.Count > 0 Then _traces(0)._traceVisible = _traceVisible1
            Case mnuShowTrace2.GetHashCode
                mnuShowTrace2.Checked = Not mnuShowTrace2.Checked
                _traceVisible2 = mnuShowTrace2.Checked
                If _traces.Count > 1 Then _traces(1)._traceVisible = _traceVisible2
            Case mnuShowTrace3.GetHashCode
                mnuShowTrace3.Checked = Not mnuShowTrace3.Checked
                _traceVisible3 = mnuShowTrace3.Checked
                If _traces.Count > 2 Then _traces(2)._traceVisible = _traceVisible3
            Case mnuShowTrace4.GetHashCode
                mnuShowTrace4.Checked = Not mnuShowTrace4.Checked
                _traceVisible4 = mnuShowTrace4.Checked
                If _traces.Count > 3 Then _traces(3)._traceVisible = _traceVisible4
        End Select
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Selecting the X style checks that item and unchecks the open and filled items of the same
    ''' slot. The style is stored for the slot and applied to the matching trace when it exists.
    ''' </summary>
    Private Sub mnuMarkerStyleX(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleX1.Click, mnuMarkersStyleX2.Click, mnuMarkersStyleX3.Click, mnuMarkersStyleX4.Click
        Select Case sender.GetHashCode
            Case mnuMarkersStyleX1.GetHashCode
                mnuMarkersStyleX1.Checked = True
                mnuMarkersStyleOpen1.Checked = False
                mnuMarkersStyleFilled1.Checked = False
                _markerStyle1 = MARKER_STYLE.X_MKR
                If Not IsNothing(_traces) AndAlso _traces.Count > 0 Then _traces(0)._markerStyle = MARKER_STYLE.X_MKR
            Case mnuMarkersStyleX2.GetHashCode
                mnuMarkersStyleX2.Checked = True
                mnuMarkersStyleOpen2.Checked = False
                mnuMarkersStyleFilled2.Checked = False
                _markerStyle2 = MARKER_STYLE.X_MKR
                If Not IsNothing(_traces) AndAlso _traces.Count > 1 Then _traces(1)._markerStyle = MARKER_STYLE.X_MKR
            Case mnuMarkersStyleX3.GetHashCode
                mnuMarkersStyleX3.Checked = True
                mnuMarkersStyleOpen3.Checked = False
                mnuMarkersStyleFilled3.Checked = False
                _markerStyle3 = MARKER_STYLE.X_MKR
                If Not IsNothing(_traces) AndAlso _traces.Count > 2 Then _traces(2)._markerStyle = MARKER_STYLE.X_MKR
            Case mnuMarkersStyleX4.GetHashCode
                mnuMarkersStyleX4.Checked = True
                mnuMarkersStyleOpen4.Checked = False
                mnuMarkersStyleFilled4.Checked = False
                _markerStyle4 = MARKER_STYLE.X_MKR
                If Not IsNothing(_traces) AndAlso _traces.Count > 3 Then _traces(3)._markerStyle = MARKER_STYLE.X_MKR
        End Select
        CType(Parent, frmStripChart).RefreshPropertyPage()
    End Sub

End Class
