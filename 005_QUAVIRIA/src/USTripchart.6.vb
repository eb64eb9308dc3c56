' Handles the strip chart's per-trace context menus and its file commands. Four trace slots each
' keep a stored marker style, line style and colour in paired fields, and a menu choice writes
' both the slot field and, when that trace already exists, the matching entry of _traces. The menu
' handlers then ask the parent frmStripChart to refresh its property page, so this control must be
' hosted directly by that form. OpenWithData parses a saved text file into a new trace, resizes
' the graph window as each point arrives, appends the trace to _traces and shows the form under
' frmMain. mnuSave writes the text returned by CopyofData to a timestamp-named file.
Imports XYGraphLib
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses can bind to its events; OpenWithData writes the
    ''' graph's left edge into it and reads it back as the fixed start.
    ''' </summary>
    Private WithEvents udLeftN As CNumeric

#Region " MarkerStyle Handlers"
    ''' <summary>
    ''' Sets marker style to open rectangles for one of four trace slots, chosen by which menu item
    ''' raised the click.
    ''' </summary>
    Private Sub mnuMarkerStyleOpen(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleOpen1.Click, mnuMarkersStyleOpen2.Click, mnuMarkersStyleOpen3.Click, mnuMarkersStyleOpen4.Click

        ' The sender is matched to a menu item by comparing hash codes. Each Case serves one trace
        ' slot and unchecks that slot's other two marker items, so the menu behaves like a radio
        ' group.
        Select Case sender.GetHashCode
            Case mnuMarkersStyleOpen1.GetHashCode
                mnuMarkersStyleX1.Checked = False
                mnuMarkersStyleOpen1.Checked = True
                mnuMarkersStyleFilled1.Checked = False
                ' The slot field is the default for a trace created later in OpenWithData, so it
                ' is updated even when no trace exists yet.
                _markerStyle1 = MARKER_STYLE.OPEN_RECT
                ' Slot 1 maps to _traces(0); the count test keeps the index in range when fewer
                ' traces are loaded.
                If _traces.Count > 0 Then
                    _traces(0)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If

            Case mnuMarkersStyleOpen2.GetHashCode
                mnuMarkersStyleX2.Checked = False
                mnuMarkersStyleOpen2.Checked = True
                mnuMarkersStyleFilled2.Checked = False
                _markerStyle2 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 1 Then
                    _traces(1)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If

            Case mnuMarkersStyleOpen3.GetHashCode
                mnuMarkersStyleX3.Checked = False
                mnuMarkersStyleOpen3.Checked = True
                mnuMarkersStyleFilled3.Checked = False
                _markerStyle3 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 2 Then
                    _traces(2)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If

            Case mnuMarkersStyleOpen4.GetHashCode
                mnuMarkersStyleX4.Checked = False
                mnuMarkersStyleOpen4.Checked = True
                mnuMarkersStyleFilled4.Checked = False
                _markerStyle4 = MARKER_STYLE.OPEN_RECT
                If _traces.Count > 3 Then
                    _traces(3)._markerStyle = MARKER_STYLE.OPEN_RECT
                End If

        End Select

        ' Direct cast: this throws if the control's immediate parent is not a frmStripChart.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub
    ''' <summary>
    ''' Same pattern as the open-marker handler, but selects filled rectangles for the clicked slot.
    ''' </summary>
    Private Sub mnuMarkerStyleFilled(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleFilled1.Click, mnuMarkersStyleFilled2.Click, mnuMarkersStyleFilled3.Click, mnuMarkersStyleFilled4.Click

        Select Case sender.GetHashCode
            Case mnuMarkersStyleFilled1.GetHashCode
                mnuMarkersStyleX1.Checked = False
                mnuMarkersStyleOpen1.Checked = False
                mnuMarkersStyleFilled1.Checked = True
                ' Stored for future traces of this slot; the live trace below is changed only if
                ' index 0 exists.
                _markerStyle1 = MARKER_STYLE.FILLED_RECT
                If _traces.Count > 0 Then
                    _traces(0)._markerStyle = MARKER_STYLE.FILLED_RECT
                End If

            Case mnuMarkersStyleFilled2.GetHashCode
                mnuMarkersStyleX2.Checked = False
                mnuMarkersStyleOpen2.Checked = False
                mnuMarkersStyleFilled2.Checked = True
                _markerStyle2 = MARKER_STYLE.FILLED_RECT
                If _traces.Count > 1 Then
                    _traces(1)._markerStyle = MARKER_STYLE.FILLED_RECT
                End If

            Case mnuMarkersStyleFilled3.GetHashCode
                mnuMarkersStyleX3.Checked = False
                mnuMarkersStyleOpen3.Checked = False
                mnuMarkersStyleFilled3.Checked = True
                _markerStyle3 = MARKER_STYLE.FILLED_RECT
                If _traces.Count > 2 Then
                    _traces(2)._markerStyle = MARKER_STYLE.FILLED_RECT
                End If

            Case mnuMarkersStyleFilled4.GetHashCode
                mnuMarkersStyleX4.Checked = False
                mnuMarkersStyleOpen4.Checked = False
                mnuMarkersStyleFilled4.Checked = True
                _markerStyle4 = MARKER_STYLE.FILLED_RECT
                If _traces.Count > 3 Then
                    _traces(3)._markerStyle = MARKER_STYLE.FILLED_RECT
                End If

        End Select

        ' Keeps the parent form's property page in step with the new marker style.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub
#End Region

#Region " TraceStyle Handlers"
    ''' <summary>
    ''' Selects a solid line for one trace slot. The slot field stores a GDI+ DashStyle, while the
    ''' live trace stores the matching TRACE_STYLE value, so both enums change together.
    ''' </summary>
    Private Sub mnuTraceStyleSolid(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSolidTrace1.Click, mnuSolidTrace2.Click, mnuSolidTrace3.Click, mnuSolidTrace4.Click

        ' Hash-code matching as in the marker handlers; exactly one of Solid, Dash or Dot stays
        ' checked per slot.
        Select Case sender.GetHashCode
            Case mnuSolidTrace1.GetHashCode
                mnuSolidTrace1.Checked = True
                mnuDashTrace1.Checked = False
                mnuDotTrace1.Checked = False
                _traceLineStyle1 = DashStyle.Solid
                ' Only a trace that is already loaded is restyled; otherwise only the slot field
                ' changes.
                If _traces.Count > 0 Then
                    _traces(0)._traceStyle = TRACE_STYLE.SOLID
                End If

            Case mnuSolidTrace2.GetHashCode
                mnuSolidTrace2.Checked = True
                mnuDashTrace2.Checked = False
                mnuDotTrace2.Checked = False
                _traceLineStyle2 = DashStyle.Solid
                If _traces.Count > 1 Then
                    _traces(1)._traceStyle = TRACE_STYLE.SOLID
                End If

            Case mnuSolidTrace3.GetHashCode
                mnuSolidTrace3.Checked = True
                mnuDashTrace3.Checked = False
                mnuDotTrace3.Checked = False
                _traceLineStyle3 = DashStyle.Solid
                If _traces.Count > 2 Then
                    _traces(2)._traceStyle = TRACE_STYLE.SOLID
                End If

            Case mnuSolidTrace4.GetHashCode
                mnuSolidTrace4.Checked = True
                mnuDashTrace4.Checked = False
                mnuDotTrace4.Checked = False
                _traceLineStyle4 = DashStyle.Solid
                If _traces.Count > 3 Then
                    _traces(3)._traceStyle = TRACE_STYLE.SOLID
                End If
        End Select

        ' Refreshes the property page even when no trace was touched.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub
    ''' <summary>
    ''' Selects a dotted line for one trace slot, keeping DashStyle.Dot and TRACE_STYLE.DOT in step.
    ''' </summary>
    Private Sub mnuTraceStyleDot(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDotTrace1.Click, mnuDotTrace2.Click, mnuDotTrace3.Click, mnuDotTrace4.Click

        Select Case sender.GetHashCode
            Case mnuDotTrace1.GetHashCode
                mnuSolidTrace1.Checked = False
                mnuDashTrace1.Checked = False
                mnuDotTrace1.Checked = True
                _traceLineStyle1 = DashStyle.Dot
                If _traces.Count > 0 Then
                    _traces(0)._traceStyle = TRACE_STYLE.DOT
                End If

            Case mnuDotTrace2.GetHashCode
                mnuSolidTrace2.Checked = False
                mnuDashTrace2.Checked = False
                mnuDotTrace2.Checked = True
                _traceLineStyle2 = DashStyle.Dot
                If _traces.Count > 1 Then
                    _traces(1)._traceStyle = TRACE_STYLE.DOT
                End If

            Case mnuDotTrace3.GetHashCode
                mnuSolidTrace3.Checked = False
                mnuDashTrace3.Checked = False
                mnuDotTrace3.Checked = True
                _traceLineStyle3 = DashStyle.Dot
                If _traces.Count > 2 Then
                    _traces(2)._traceStyle = TRACE_STYLE.DOT
                End If

            ' Slot 4 maps to _traces(3) and needs at least four loaded traces.
            Case mnuDotTrace4.GetHashCode
                mnuSolidTrace4.Checked = False
                mnuDashTrace4.Checked = False
                mnuDotTrace4.Checked = True
                _traceLineStyle4 = DashStyle.Dot
                If _traces.Count > 3 Then
                    _traces(3)._traceStyle = TRACE_STYLE.DOT
                End If
        End Select

        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub
    ''' <summary>
    ''' Selects a dashed line for one trace slot, keeping DashStyle.Dash and TRACE_STYLE.DASH in
    ''' step.
    ''' </summary>
    Private Sub mnuTraceStyleDash(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDashTrace1.Click, mnuDashTrace2.Click, mnuDashTrace3.Click, mnuDashTrace4.Click

        Select Case sender.GetHashCode
            Case mnuDashTrace1.GetHashCode
                mnuSolidTrace1.Checked = False
                mnuDashTrace1.Checked = True
                mnuDotTrace1.Checked = False
                _traceLineStyle1 = DashStyle.Dash
                If _traces.Count > 0 Then
                    _traces(0)._traceStyle = TRACE_STYLE.DASH
                End If

            Case mnuDashTrace2.GetHashCode
                mnuSolidTrace2.Checked = False
                mnuDashTrace2.Checked = True
                mnuDotTrace2.Checked = False
                _traceLineStyle2 = DashStyle.Dash
                If _traces.Count > 1 Then
                    _traces(1)._traceStyle = TRACE_STYLE.DASH
                End If

            Case mnuDashTrace3.GetHashCode
                mnuSolidTrace3.Checked = False
                mnuDashTrace3.Checked = True
                mnuDotTrace3.Checked = False
                _traceLineStyle3 = DashStyle.Dash
                If _traces.Count > 2 Then
                    _traces(2)._traceStyle = TRACE_STYLE.DASH
                End If

            Case mnuDashTrace4.GetHashCode
                mnuSolidTrace4.Checked = False
                mnuDashTrace4.Checked = True
                mnuDotTrace4.Checked = False
                _traceLineStyle4 = DashStyle.Dash
                If _traces.Count > 3 Then
                    _traces(3)._traceStyle = TRACE_STYLE.DASH
                End If
        End Select

        ' Same parent refresh as the other style handlers.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub
#End Region

    ''' <summary>
    ''' Lets the user pick a trace colour from the shared colour dialog. Nothing changes on Cancel,
    ''' but the property page is still refreshed at the end.
    ''' </summary>
    Private Sub SetTraceColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColorTrace1.Click, mnuColorTrace2.Click, mnuColorTrace3.Click, mnuColorTrace4.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Sender is matched by hash code. The chosen colour goes into the slot field and, if
            ' that trace is loaded, onto the live trace as well.
            Select Case sender.GetHashCode
                Case mnuColorTrace1.GetHashCode
                    _traceColor1 = dlgColor.Color
                    ' Guards against an unassigned _traces array before its count is read.
                    If Not IsNothing(_traces) Then
                        If _traces.Count > 0 Then
                            _traces(0)._traceColor = _traceColor1
                        End If
                    End If

                Case mnuColorTrace2.GetHashCode
                    _traceColor2 = dlgColor.Color
                    If Not IsNothing(_traces) Then
                        If _traces.Count > 1 Then
                            _traces(1)._traceColor = _traceColor2
                        End If
                    End If

                Case mnuColorTrace3.GetHashCode
                    _traceColor3 = dlgColor.Color
                    If Not IsNothing(_traces) Then
                        If _traces.Count > 2 Then
                            _traces(2)._traceColor = _traceColor3
                        End If
                    End If

                Case mnuColorTrace4.GetHashCode
                    _traceColor4 = dlgColor.Color
                    ' This slot reads the count without first testing _traces for Nothing.
                    If _traces.Count > 3 Then
                        _traces(3)._traceColor = _traceColor4
                    End If
            End Select
            ' Settings are saved only after a confirmed colour choice, then the appearance grid is
            ' redrawn to show it.
            SaveSettings()
            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
        End If

        ' Runs whether or not the dialog returned OK.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()

    End Sub

    ''' <summary>
    ''' Only sets the menu check state; printing reads it later as the colour flag passed to
    ''' PrintForm.
    ''' </summary>
    Friend Sub UseDefaultPrintColors(ByVal bln As Boolean)
        UseDefaultPrintColorsToolStripMenuItem.Checked = bln
    End Sub

    ''' <summary>
    ''' PerformClick routes the call through the same Click handler the menu uses, so programmatic
    ''' and menu actions behave the same.
    ''' </summary>
    Friend Sub PrintImage()
        PrintWindowToolStripMenuItem.PerformClick()
    End Sub
    ''' <summary>
    ''' Runs the save-image menu item's handler as if the user had clicked it.
    ''' </summary>
    Friend Sub SaveImageToFile()
        SaveImageToolStripMenuItem.PerformClick()
    End Sub
    ''' <summary>
    ''' Runs the open menu item's handler.
    ''' </summary>
    Friend Sub OpenFile()
        mnuOpen.PerformClick()
    End Sub
    ''' <summary>
    ''' Runs mnuSave_Click, which prompts for a file name first.
    ''' </summary>
    Friend Sub SaveDataToFile()
        mnuSave.PerformClick()
    End Sub

    ''' <summary>
    ''' Prints through the parent form only when it is a frmStripChart; otherwise nothing happens.
    ''' </summary>
    Private Sub PrintWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintWindowToolStripMenuItem.Click

        ' A maximized or minimized window is set to Normal for the print, then returned to its
        ' former state. A normal window is printed as it is.
        If TypeOf (Me.ParentForm) Is frmStripChart Then
            If Me.ParentForm.WindowState = FormWindowState.Maximized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
                CType(Me.ParentForm, frmStripChart).PrintForm(UseDefaultPrintColorsToolStripMenuItem.Checked)
                Me.ParentForm.WindowState = FormWindowState.Maximized
            ElseIf Me.ParentForm.WindowState = FormWindowState.Minimized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
                CType(Me.ParentForm, frmStripChart).PrintForm(UseDefaultPrintColorsToolStripMenuItem.Checked)
                Me.ParentForm.WindowState = FormWindowState.Minimized
            Else
                CType(Me.ParentForm, frmStripChart).PrintForm(UseDefaultPrintColorsToolStripMenuItem.Checked)
            End If
        End If
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        ' The default name is Tag text, the short date with '/', '\' and spaces changed to '_',
        ' then "__", the short time with ':' and spaces changed to '_', then "_", milliseconds and
        ' ".txt". For example, a time of "10:05 AM" becomes "10_05_AM". This keeps separators that
        ' are illegal in file names out of the default name.
        SaveFileDialog1.FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' CopyofData builds the text, and the file is written only after OK. Append is False,
            ' so an existing file is overwritten.
            Dim str As String = CopyofData()
            Using writer As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                writer.Write(str)
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Loads one saved trace from file text. The text needs at least three lines: a header, an SN
    ''' line and a start-time line. Tab-separated points follow from line index 3.
    ''' </summary>
    Friend Sub OpenWithData(ByVal strData As String)

        ' Scrolling mode index 1 is selected and the old trace data is cleared before the new
        ' trace is parsed.
        cboScrolling.SelectedIndex = 1
        ClearTraceData()
        ' Lines end in CR LF on Windows and in LF under Mono; both are split here.
        Dim s() As String = strData.Replace(vbCrLf, vbLf).Split(vbLf)
        Dim minx As Single = 1.0E+8
        Dim maxX As Single = -1.0E+8
        Dim vLet As String = s(0)
        Dim str As String = ""
        Dim flGoodData As Boolean = False
        Dim flGoodTime As Boolean = False
        Dim I As Integer = 0
        Dim flClone As Boolean = False
        Dim strSN As String = Nothing

        ' Both marker strings must appear in the header line. Otherwise the user is told and the
        ' parent form is closed without loading.
        If vLet.Contains(FILE_TYPE_NAME_1) And vLet.Contains(FILE_TYPE_VERSION_1) Then
            flGoodData = True
        Else
            System.Windows.Forms.MessageBox.Show("File type or file version error.", "Open Strip Chart File", MessageBoxButtons.OK)
            Me.ParentForm.Close()
            Return
        End If

        ' An empty array (upper bound -1) lets the slot count below evaluate to 0 instead of
        ' failing on Nothing.
        If IsNothing(_traces) Then
            ReDim _traces(-1)
        End If

        str = s(1)
        ' Accepts only "SN:<value>" with exactly one colon. A 6-character value keeps its last
        ' three characters behind "FIL": "SN: 000123" splits into "SN" and " 000123", trims to
        ' "000123" and becomes "FIL123".
        If str.Contains("SN:") Then
            Dim d() As String = str.Split(":")
            If d.GetUpperBound(0) = 1 Then
                strSN = d(1).Trim
                If strSN.Trim.Length = 6 Then 'received SN converted ot number with zero padding
                    strSN = "FIL" & strSN.Substring(3, 3)
                Else
                End If
            Else
                'error
            End If
        End If

        str = s(2)
        ' Any text containing a colon is taken as the start time and shown as is.
        If str.Contains(":") Then
            lblStartTime.Text = str.Trim
        Else

        End If

        'create new trace object
        Dim T As New CTrace
        T._SN = strSN
        T._source = New Object
        ' The new trace takes the colours and marker style of the slot matching the number of
        ' traces already present: 0 existing gives slot 1, 3 existing gives slot 4. With four or
        ' more, no slot settings are copied. The line style is always SOLID here, not the stored
        ' _traceLineStyle value.
        Select Case _traces.GetUpperBound(0) + 1
            Case 0
                With T
                    ._markerColor = _markerColor1
                    ._markerStyle = _markerStyle1
                    ._markerVisible = True
                    ._traceColor = _traceColor1
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With

            Case 1
                With T
                    ._markerColor = _markerColor2
                    ._markerStyle = _markerStyle2
                    ._markerVisible = True
                    ._traceColor = _traceColor2
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With

            Case 2
                With T
                    ._markerColor = _markerColor3
                    ._markerStyle = _markerStyle3
                    ._markerVisible = True
                    ._traceColor = _traceColor3
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With

            Case 3
                With T
                    ._markerColor = _markerColor4
                    ._markerStyle = _markerStyle4
                    ._markerVisible = True
                    ._traceColor = _traceColor4
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With

        End Select

        ' Each point line needs exactly three tab-separated fields. The first is ignored, and the
        ' second and third are x and y.
        For J As Integer = 3 To s.GetUpperBound(0)
            str = s(J)
            If Not IsNothing(str) Then
                ' A line with any other field count, such as a blank trailing line, ends the loop.
                ' A three-field line whose values are not numeric is just skipped.
                Dim d() As String = str.Split(vbTab)
                If d.GetUpperBound(0) = 2 Then
                    If IsNumeric(d(1)) = True And IsNumeric(d(2)) = True Then
                        ' Implicit String-to-Single conversions, which are allowed because
                        ' IsNumeric accepted both fields.
                        Dim x As Single = d(1)
                        Dim y As Single = d(2)
                        T.AddPointFromFile(x, y)
                        ' Running minimum and maximum of x over the points read so far.
                        If x < minx Then
                            minx = x
                        End If
                        If x > maxX Then
                            maxX = x
                        End If
                        ' Once the trace has two points, the visible window is recomputed from its
                        ' first and last x after every point. It uses the first and last points as
                        ' they were read, not minx and maxX.
                        If T._trace.Length > 1 Then
                            ' Neither bound fixed: the window spans the whole trace. With points
                            ' from x=0 to x=10, X=0 and Width=10.
                            If _fixStart = False And _fixWidth = False Then
                                ' The flag is raised while the numeric boxes are written and
                                ' lowered afterwards, marking these writes as coming from the
                                ' loader.
                                _changingGraphDimensions = True
                                _graphDimensions.X = T._trace(0).X
                                _graphDimensions.Width = T._trace(T._trace.GetUpperBound(0)).X - T._trace(0).X
                                udLeftN.Value = _graphDimensions.Left
                                udWidthN.Value = _graphDimensions.Width
                                _changingGraphDimensions = False
                            ElseIf _fixStart = False And _fixWidth = True Then
                                _changingGraphDimensions = True
                                _graphFixedWidth = udWidthN.Value
                                _graphDimensions.X = T._trace(T._trace.GetUpperBound(0)).X - _graphFixedWidth
                                _graphDimensions.Width = _graphFixedWidth
                                udLeftN.Value = _graphDimensions.Left
                                _changingGraphDimensions = False
                            ElseIf _fixStart = True And _fixWidth = False Then
                                _changingGraphDimensions = True
                                _graphFixedStart = udLeftN.Value
                                _graphDimensions.X = _graphFixedStart
                                _graphDimensions.Width = T._trace(T._trace.GetUpperBound(0)).X - T._trace(0).X
                                udWidthN.Value = _graphDimensions.Width
                                _changingGraphDimensions = False
                            ElseIf _fixStart = True And _fixWidth = True Then
                                _changingGraphDimensions = True
                                _graphFixedWidth = udWidthN.Value
                                _graphFixedStart = udLeftN.Value
                                _graphDimensions.X = _graphFixedStart
                                _graphDimensions.Width = _graphFixedWidth
                                _changingGraphDimensions = False
                            End If
                        End If
                    End If
                Else
                    Exit For
                End If
            End If
            ' Lets the UI keep processing messages while a long file loads line by line.
            Application.DoEvents()
        Next J

        ' The trace is kept only if it has at least two points (upper bound above 0). Otherwise it
        ' is discarded and _traces is left unchanged.
        If Not IsNothing(T._trace) AndAlso T._trace.GetUpperBound(0) > 0 Then
            If IsNothing(_traces) Then
                ReDim _traces(0)
                _traces(0) = T
                _traceAvailable = True
            ElseIf _traces.GetUpperBound(0) < 0 Then
                ReDim _traces(0)
                _traces(0) = T
                _traceAvailable = True
            Else
                ' Grows the array by one, keeping existing traces, and puts the new trace last.
                ReDim Preserve _traces(_traces.Length)
                _traces(_traces.GetUpperBound(0)) = T
                _traceAvailable = True
            End If
        End If

        ' The hosting form becomes an MDI child of frmMain, is shown, and the control repaints
        ' with the loaded trace.
        Me.ParentForm.MdiParent = frmMain
        Me.ParentForm.Show()
        Me.Refresh()
    End Sub

End Class
