' Handles the strip chart's menu clicks, its GUI refresh timer, printing and saving to a text
' file. Most handlers serve four numbered slots: slot N's menu item updates a per-slot field and,
' when the `_traces` list has at least N entries, the matching trace at index N-1. Each handler
' finds the clicked item by comparing the sender's hash code with each candidate item's hash code.
' Most handlers end by asking the parent `frmStripChart` to refresh its property page; the colour
' and smoothing handlers also call `SaveSettings` and refresh the `pg` control on the `frmMain`
' MDI parent. The timer handler moves repaint requests onto the UI thread before refreshing
' `pbGraph`.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Threading
Imports System.Drawing.Drawing2D

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Opens the span menu when the span label is clicked and gives the label a single-line border
    ''' so it reads as the menu's anchor.
    ''' </summary>
    Private Sub lblSpan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSpan.Click

        lblSpan.BorderStyle = BorderStyle.FixedSingle
        ' The label's left edge and bottom edge are mapped through this control's `PointToScreen`,
        ' so the menu drops down directly under the label; subtracting 1 makes the menu's top edge
        ' overlap the label's last pixel row instead of leaving a one-pixel gap.
        cmnuSpan.Show(PointToScreen(New Point(lblSpan.Left, lblSpan.Top + lblSpan.Height - 1)))

    End Sub

    ''' <summary>
    ''' The three smoothing items behave as one radio group: the clicked item is checked, the other
    ''' two are cleared, and `_smoothing` takes the matching GDI+ mode.
    ''' </summary>
    Private Sub Smoothing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FastToolStripMenuItem.Click, AntiAliasToolStripMenuItem.Click, HighQualityToolStripMenuItem.Click

        ' No `ToolStripMenuItem` instance is compared directly; the sender's hash code is matched
        ' against each item's hash code, and a sender that matches none of them changes nothing
        ' but still reaches `SaveSettings`.
        Dim n As Integer = sender.GetHashCode

        If n = FastToolStripMenuItem.GetHashCode Then
            FastToolStripMenuItem.Checked = True
            AntiAliasToolStripMenuItem.Checked = False
            HighQualityToolStripMenuItem.Checked = False
            ' The item labelled Fast maps to `SmoothingMode.HighSpeed`, while the other two items
            ' map to the mode of the same name.
            _smoothing = SmoothingMode.HighSpeed
        ElseIf n = AntiAliasToolStripMenuItem.GetHashCode Then
            FastToolStripMenuItem.Checked = False
            AntiAliasToolStripMenuItem.Checked = True
            HighQualityToolStripMenuItem.Checked = False
            _smoothing = SmoothingMode.AntiAlias
        ElseIf n = HighQualityToolStripMenuItem.GetHashCode Then
            FastToolStripMenuItem.Checked = False
            AntiAliasToolStripMenuItem.Checked = False
            HighQualityToolStripMenuItem.Checked = True
            _smoothing = SmoothingMode.HighQuality
        End If
        ' The new mode is persisted before the main form's property grid is redrawn. The `CType`
        ' requires `MDIParent` to be a `frmMain`, or it throws.
        SaveSettings()
        CType(MDIParent, frmMain).pg.Refresh()
    End Sub

    ''' <summary>
    ''' `System.Timers.Timer` can raise `Elapsed` on a worker thread. This handler therefore
    ''' marshals itself onto the UI thread and only then repaints the graph.
    ''' </summary>
    Private Sub _GUIUpdateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _GUIUpdateTimer.Elapsed

        '*** The following code is to update the GUI from the GUI update timer.
        '*** This is my preferred method of updating the GUI.

        If Me.InvokeRequired Then
            Try
                ' Wraps this same handler in a delegate and runs it synchronously on the control's
                ' thread. On that second pass `InvokeRequired` is False, so execution reaches the
                ' `Else` branch. Any exception from `Invoke` is caught and dropped, so a failed
                ' marshal skips that tick's repaint.
                Dim d As New gpDel(AddressOf _GUIUpdateTimer_Elapsed)
                Me.Invoke(d, New Object() {sender, e})
            Catch exg As Exception
            End Try
        Else
            ' `Refresh` invalidates `pbGraph` and paints it immediately. Each timer tick therefore
            ' produces one redraw.
            pbGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Picks a marker colour for one of the four slots through the shared colour dialog. The dialog
    ''' opens first, and the clicked item is identified only after the user confirms.
    ''' </summary>
    Private Sub SetMarkerColor(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkersColor1.Click, mnuMarkersColor2.Click, mnuMarkersColor3.Click, mnuMarkersColor4.Click

        ' If the dialog is cancelled, no field changes and no settings are saved.
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim n As Integer = sender.GetHashCode

            If n = mnuMarkersColor1.GetHashCode Then
                ' The slot field keeps the colour even when fewer traces exist. For example,
                ' choosing slot 3 while `_traces` holds two entries sets `_markerColor3` but
                ' touches no trace, because `Count >= 3` is False.
                _markerColor1 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count >= 1 Then _traces(0)._markerColor = _markerColor1
                End If
            ElseIf n = mnuMarkersColor2.GetHashCode Then
                _markerColor2 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count >= 2 Then _traces(1)._markerColor = _markerColor2
                End If
            ElseIf n = mnuMarkersColor3.GetHashCode Then
                _markerColor3 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count >= 3 Then _traces(2)._markerColor = _markerColor3
                End If
            ElseIf n = mnuMarkersColor4.GetHashCode Then
                _markerColor4 = dlgColor.Color
                If _traces.Count >= 4 Then _traces(3)._markerColor = _markerColor4
            End If
            ' Persisting and refreshing the main property grid happen only after a confirmed
            ' colour choice.
            SaveSettings()
            CType(MDIParent, frmMain).pg.Refresh()
        End If
        ' This line is outside the dialog check, so the strip chart's property page is refreshed
        ' even after a cancel. It requires `Parent` to be a `frmStripChart`.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Toggles marker visibility for one slot. Each item acts as an independent check box, not as
    ''' part of a group.
    ''' </summary>
    Private Sub mnuShowHideMarkers(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowMarkers1.Click, mnuShowMarkers2.Click, mnuShowMarkers3.Click, mnuShowMarkers4.Click
        Dim n As Integer = sender.GetHashCode

        If n = mnuShowMarkers1.GetHashCode Then
            ' The menu check state is flipped first and then copied into the field, so the menu
            ' and the field stay equal. For example, a checked item becomes unchecked and
            ' `_markerVisible1` becomes False.
            mnuShowMarkers1.Checked = Not mnuShowMarkers1.Checked
            _markerVisible1 = mnuShowMarkers1.Checked
            If Not IsNothing(_traces) AndAlso _traces.Count > 0 Then _traces(0)._markerVisible = _markerVisible1
        ElseIf n = mnuShowMarkers2.GetHashCode Then
            mnuShowMarkers2.Checked = Not mnuShowMarkers2.Checked
            _markerVisible2 = mnuShowMarkers2.Checked
            If Not IsNothing(_traces) AndAlso _traces.Count > 1 Then _traces(1)._markerVisible = _markerVisible2
        ElseIf n = mnuShowMarkers3.GetHashCode Then
            mnuShowMarkers3.Checked = Not mnuShowMarkers3.Checked
            _markerVisible3 = mnuShowMarkers3.Checked
            If Not IsNothing(_traces) AndAlso _traces.Count > 2 Then _traces(2)._markerVisible = _markerVisible3
        ElseIf n = mnuShowMarkers4.GetHashCode Then
            mnuShowMarkers4.Checked = Not mnuShowMarkers4.Checked
            _markerVisible4 = mnuShowMarkers4.Checked
            If Not IsNothing(_traces) AndAlso _traces.Count > 3 Then _traces(3)._markerVisible = _markerVisible4
        End If
        ' Unlike the colour handlers, visibility changes are not passed to `SaveSettings` and do
        ' not refresh the main form's grid; only the strip chart's property page is refreshed.
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Toggles whether a slot's trace line is shown. It works the same way as the marker toggle:
    ''' flip the check, copy it into the slot field, then copy it into trace N-1 when that trace
    ''' exists.
    ''' </summary>
    Private Sub mnuShowHideTraces(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowTrace1.Click, mnuShowTrace2.Click, mnuShowTrace3.Click, mnuShowTrace4.Click
        Dim n As Integer = sender.GetHashCode

        If n = mnuShowTrace1.GetHashCode Then
            mnuShowTrace1.Checked = Not mnuShowTrace1.Checked
            _traceVisible1 = mnuShowTrace1.Checked
            If _traces.Count > 0 Then _traces(0)._traceVisible = _traceVisible1
        ElseIf n = mnuShowTrace2.GetHashCode Then
            mnuShowTrace2.Checked = Not mnuShowTrace2.Checked
            _traceVisible2 = mnuShowTrace2.Checked
            If _traces.Count > 1 Then _traces(1)._traceVisible = _traceVisible2
        ElseIf n = mnuShowTrace3.GetHashCode Then
            mnuShowTrace3.Checked = Not mnuShowTrace3.Checked
            _traceVisible3 = mnuShowTrace3.Checked
            If _traces.Count > 2 Then _traces(2)._traceVisible = _traceVisible3
        ElseIf n = mnuShowTrace4.GetHashCode Then
            mnuShowTrace4.Checked = Not mnuShowTrace4.Checked
            _traceVisible4 = mnuShowTrace4.Checked
            If _traces.Count > 3 Then _traces(3)._traceVisible = _traceVisible4
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' The X, open and filled marker items for a slot form one radio group. Each of the three style
    ''' handlers checks its own item, clears the other two for that slot, and writes the same
    ''' `MARKER_STYLE` value to both the slot field and the trace.
    ''' </summary>
    Private Sub mnuMarkerStyleX(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleX1.Click, mnuMarkersStyleX2.Click, mnuMarkersStyleX3.Click, mnuMarkersStyleX4.Click

        Dim n As Integer = sender.GetHashCode

        If n = mnuMarkersStyleX1.GetHashCode Then
            mnuMarkersStyleX1.Checked = True
            mnuMarkersStyleOpen1.Checked = False
            mnuMarkersStyleFilled1.Checked = False
            _markerStyle1 = MARKER_STYLE.X_MKR
            ' `AndAlso` short-circuits, so `Count` is read only when `_traces` is not `Nothing`.
            If Not IsNothing(_traces) AndAlso _traces.Count > 0 Then _traces(0)._markerStyle = MARKER_STYLE.X_MKR
        ElseIf n = mnuMarkersStyleX2.GetHashCode Then
            mnuMarkersStyleX2.Checked = True
            mnuMarkersStyleOpen2.Checked = False
            mnuMarkersStyleFilled2.Checked = False
            _markerStyle2 = MARKER_STYLE.X_MKR
            If Not IsNothing(_traces) AndAlso _traces.Count > 1 Then _traces(1)._markerStyle = MARKER_STYLE.X_MKR
        ElseIf n = mnuMarkersStyleX3.GetHashCode Then
            mnuMarkersStyleX3.Checked = True
            mnuMarkersStyleOpen3.Checked = False
            mnuMarkersStyleFilled3.Checked = False
            _markerStyle3 = MARKER_STYLE.X_MKR
            If Not IsNothing(_traces) AndAlso _traces.Count > 2 Then _traces(2)._markerStyle = MARKER_STYLE.X_MKR
        ElseIf n = mnuMarkersStyleX4.GetHashCode Then
            mnuMarkersStyleX4.Checked = True
            mnuMarkersStyleOpen4.Checked = False
            mnuMarkersStyleFilled4.Checked = False
            _markerStyle4 = MARKER_STYLE.X_MKR
            If Not IsNothing(_traces) AndAlso _traces.Count > 3 Then _traces(3)._markerStyle = MARKER_STYLE.X_MKR
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Selects the open-rectangle marker style for the clicked slot and clears that slot's X and
    ''' filled items.
    ''' </summary>
    Private Sub mnuMarkerStyleOpen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleOpen1.Click, mnuMarkersStyleOpen2.Click, mnuMarkersStyleOpen3.Click, mnuMarkersStyleOpen4.Click

        Dim n As Integer = sender.GetHashCode

        If n = mnuMarkersStyleOpen1.GetHashCode Then
            mnuMarkersStyleX1.Checked = False
            mnuMarkersStyleOpen1.Checked = True
            mnuMarkersStyleFilled1.Checked = False
            _markerStyle1 = MARKER_STYLE.OPEN_RECT
            If _traces.Count > 0 Then _traces(0)._markerStyle = MARKER_STYLE.OPEN_RECT
        ElseIf n = mnuMarkersStyleOpen2.GetHashCode Then
            mnuMarkersStyleX2.Checked = False
            mnuMarkersStyleOpen2.Checked = True
            mnuMarkersStyleFilled2.Checked = False
            _markerStyle2 = MARKER_STYLE.OPEN_RECT
            If _traces.Count > 1 Then _traces(1)._markerStyle = MARKER_STYLE.OPEN_RECT
        ElseIf n = mnuMarkersStyleOpen3.GetHashCode Then
            mnuMarkersStyleX3.Checked = False
            mnuMarkersStyleOpen3.Checked = True
            mnuMarkersStyleFilled3.Checked = False
            _markerStyle3 = MARKER_STYLE.OPEN_RECT
            If _traces.Count > 2 Then _traces(2)._markerStyle = MARKER_STYLE.OPEN_RECT
        ElseIf n = mnuMarkersStyleOpen4.GetHashCode Then
            mnuMarkersStyleX4.Checked = False
            mnuMarkersStyleOpen4.Checked = True
            mnuMarkersStyleFilled4.Checked = False
            _markerStyle4 = MARKER_STYLE.OPEN_RECT
            If _traces.Count > 3 Then _traces(3)._markerStyle = MARKER_STYLE.OPEN_RECT
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Selects the filled-rectangle marker style for the clicked slot and clears that slot's X and
    ''' open items.
    ''' </summary>
    Private Sub mnuMarkerStyleFilled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkersStyleFilled1.Click, mnuMarkersStyleFilled2.Click, mnuMarkersStyleFilled3.Click, mnuMarkersStyleFilled4.Click

        Dim n As Integer = sender.GetHashCode

        If n = mnuMarkersStyleFilled1.GetHashCode Then
            mnuMarkersStyleX1.Checked = False
            mnuMarkersStyleOpen1.Checked = False
            mnuMarkersStyleFilled1.Checked = True
            _markerStyle1 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 0 Then _traces(0)._markerStyle = MARKER_STYLE.FILLED_RECT
        ElseIf n = mnuMarkersStyleFilled2.GetHashCode Then
            mnuMarkersStyleX2.Checked = False
            mnuMarkersStyleOpen2.Checked = False
            mnuMarkersStyleFilled2.Checked = True
            _markerStyle2 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 1 Then _traces(1)._markerStyle = MARKER_STYLE.FILLED_RECT
        ElseIf n = mnuMarkersStyleFilled3.GetHashCode Then
            mnuMarkersStyleX3.Checked = False
            mnuMarkersStyleOpen3.Checked = False
            mnuMarkersStyleFilled3.Checked = True
            _markerStyle3 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 2 Then _traces(2)._markerStyle = MARKER_STYLE.FILLED_RECT
        ElseIf n = mnuMarkersStyleFilled4.GetHashCode Then
            mnuMarkersStyleX4.Checked = False
            mnuMarkersStyleOpen4.Checked = False
            mnuMarkersStyleFilled4.Checked = True
            _markerStyle4 = MARKER_STYLE.FILLED_RECT
            If _traces.Count > 3 Then _traces(3)._markerStyle = MARKER_STYLE.FILLED_RECT
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' The solid, dash and dot items for a slot form one radio group, split across this handler and
    ''' the two that follow.
    ''' </summary>
    Private Sub mnuTraceStyleSolid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSolidTrace1.Click, mnuSolidTrace2.Click, mnuSolidTrace3.Click, mnuSolidTrace4.Click

        Dim n As Integer = sender.GetHashCode

        If n = mnuSolidTrace1.GetHashCode Then
            mnuSolidTrace1.Checked = True
            mnuDashTrace1.Checked = False
            mnuDotTrace1.Checked = False
            ' Line style is kept in two forms: the slot field holds a GDI+ `DashStyle`, and the
            ' trace holds the matching `TRACE_STYLE` value. Every style handler must set both so
            ' the two stay consistent.
            _traceLineStyle1 = DashStyle.Solid
            If _traces.Count > 0 Then _traces(0)._traceStyle = TRACE_STYLE.SOLID
        ElseIf n = mnuSolidTrace2.GetHashCode Then
            mnuSolidTrace2.Checked = True
            mnuDashTrace2.Checked = False
            mnuDotTrace2.Checked = False
            _traceLineStyle2 = DashStyle.Solid
            If _traces.Count > 1 Then _traces(1)._traceStyle = TRACE_STYLE.SOLID
        ElseIf n = mnuSolidTrace3.GetHashCode Then
            mnuSolidTrace3.Checked = True
            mnuDashTrace3.Checked = False
            mnuDotTrace3.Checked = False
            _traceLineStyle3 = DashStyle.Solid
            If _traces.Count > 2 Then _traces(2)._traceStyle = TRACE_STYLE.SOLID
        ElseIf n = mnuSolidTrace4.GetHashCode Then
            mnuSolidTrace4.Checked = True
            mnuDashTrace4.Checked = False
            mnuDotTrace4.Checked = False
            _traceLineStyle4 = DashStyle.Solid
            If _traces.Count > 3 Then _traces(3)._traceStyle = TRACE_STYLE.SOLID
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Selects a dotted line for the clicked slot: `DashStyle.Dot` in the slot field and
    ''' `TRACE_STYLE.DOT` on the trace.
    ''' </summary>
    Private Sub mnuTraceStyleDot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDotTrace1.Click, mnuDotTrace2.Click, mnuDotTrace3.Click, mnuDotTrace4.Click

        Dim n As Integer = sender.GetHashCode

        If n = mnuDotTrace1.GetHashCode Then
            mnuSolidTrace1.Checked = False
            mnuDashTrace1.Checked = False
            mnuDotTrace1.Checked = True
            _traceLineStyle1 = DashStyle.Dot
            If _traces.Count > 0 Then _traces(0)._traceStyle = TRACE_STYLE.DOT
        ElseIf n = mnuDotTrace2.GetHashCode Then
            mnuSolidTrace2.Checked = False
            mnuDashTrace2.Checked = False
            mnuDotTrace2.Checked = True
            _traceLineStyle2 = DashStyle.Dot
            If _traces.Count > 1 Then _traces(1)._traceStyle = TRACE_STYLE.DOT
        ElseIf n = mnuDotTrace3.GetHashCode Then
            mnuSolidTrace3.Checked = False
            mnuDashTrace3.Checked = False
            mnuDotTrace3.Checked = True
            _traceLineStyle3 = DashStyle.Dot
            If _traces.Count > 2 Then _traces(2)._traceStyle = TRACE_STYLE.DOT
        ElseIf n = mnuDotTrace4.GetHashCode Then
            mnuSolidTrace4.Checked = False
            mnuDashTrace4.Checked = False
            mnuDotTrace4.Checked = True
            _traceLineStyle4 = DashStyle.Dot
            If _traces.Count > 3 Then _traces(3)._traceStyle = TRACE_STYLE.DOT
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Selects a dashed line for the clicked slot: `DashStyle.Dash` in the slot field and
    ''' `TRACE_STYLE.DASH` on the trace.
    ''' </summary>
    Private Sub mnuTraceStyleDash(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDashTrace1.Click, mnuDashTrace2.Click, mnuDashTrace3.Click, mnuDashTrace4.Click

        Dim n As Integer = sender.GetHashCode

        If n = mnuDashTrace1.GetHashCode Then
            mnuSolidTrace1.Checked = False
            mnuDashTrace1.Checked = True
            mnuDotTrace1.Checked = False
            _traceLineStyle1 = DashStyle.Dash
            If _traces.Count > 0 Then _traces(0)._traceStyle = TRACE_STYLE.DASH
        ElseIf n = mnuDashTrace2.GetHashCode Then
            mnuSolidTrace2.Checked = False
            mnuDashTrace2.Checked = True
            mnuDotTrace2.Checked = False
            _traceLineStyle2 = DashStyle.Dash
            If _traces.Count > 1 Then _traces(1)._traceStyle = TRACE_STYLE.DASH
        ElseIf n = mnuDashTrace3.GetHashCode Then
            mnuSolidTrace3.Checked = False
            mnuDashTrace3.Checked = True
            mnuDotTrace3.Checked = False
            _traceLineStyle3 = DashStyle.Dash
            If _traces.Count > 2 Then _traces(2)._traceStyle = TRACE_STYLE.DASH
        ElseIf n = mnuDashTrace4.GetHashCode Then
            mnuSolidTrace4.Checked = False
            mnuDashTrace4.Checked = True
            mnuDotTrace4.Checked = False
            _traceLineStyle4 = DashStyle.Dash
            If _traces.Count > 3 Then _traces(3)._traceStyle = TRACE_STYLE.DASH
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub

    ''' <summary>
    ''' Works like the marker colour handler, but sets the trace line colour. The dialog must be
    ''' confirmed before the slot field and trace N-1 are updated.
    ''' </summary>
    Private Sub SetTraceColor(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorTrace1.Click, mnuColorTrace2.Click, mnuColorTrace3.Click, mnuColorTrace4.Click

        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim n As Integer = sender.GetHashCode

            If n = mnuColorTrace1.GetHashCode Then
                _traceColor1 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count > 0 Then _traces(0)._traceColor = _traceColor1
                End If
            ElseIf n = mnuColorTrace2.GetHashCode Then
                _traceColor2 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count > 1 Then _traces(1)._traceColor = _traceColor2
                End If
            ElseIf n = mnuColorTrace3.GetHashCode Then
                _traceColor3 = dlgColor.Color
                If Not IsNothing(_traces) Then
                    If _traces.Count > 2 Then _traces(2)._traceColor = _traceColor3
                End If
            ElseIf n = mnuColorTrace4.GetHashCode Then
                _traceColor4 = dlgColor.Color
                If _traces.Count > 3 Then _traces(3)._traceColor = _traceColor4
            End If
            ' Only a confirmed colour change is saved and shown in the main form's property grid.
            SaveSettings()
            CType(MDIParent, frmMain).pg.Refresh()
        End If
        CType(Me.Parent, frmStripChart).RefreshPropertyPage()
    End Sub


    ''' <summary>
    ''' Prints the hosting form, but only when that form is a `frmStripChart`; with any other host
    ''' the click does nothing.
    ''' </summary>
    Private Sub PrintWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintWindowToolStripMenuItem.Click

        If TypeOf (Me.ParentForm) Is frmStripChart Then
            ' A maximized or minimized form is switched to Normal before `PrintForm` runs, then
            ' returned to its previous state. Normal windows print as they are.
            If Me.ParentForm.WindowState = FormWindowState.Maximized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
                ' The checked state of the default-print-colours item is passed as a Boolean, so
                ' the form can choose between default colours and the chart's own colours.
                CType(Me.ParentForm, frmStripChart).PrintForm(Me.UseDefaultPrintColorsToolStripMenuItem.Checked)
                Me.ParentForm.WindowState = FormWindowState.Maximized
            ElseIf Me.ParentForm.WindowState = FormWindowState.Minimized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
                CType(Me.ParentForm, frmStripChart).PrintForm(Me.UseDefaultPrintColorsToolStripMenuItem.Checked)
                Me.ParentForm.WindowState = FormWindowState.Minimized
            Else
                CType(Me.ParentForm, frmStripChart).PrintForm(Me.UseDefaultPrintColorsToolStripMenuItem.Checked)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes a text copy of the chart data to a file the user picks. The dialog is pre-filled with
    ''' a name stamped with the current time.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        With SaveFileDialog1
            ' Separators that cannot appear in file names are turned into underscores. The name
            ' is: the `Tag` prefix, the short date, two underscores, the short time, an
            ' underscore, the milliseconds, then ".txt". For example, a time of "10:05 AM" with 37
            ' ms gives "10_05_AM_37.txt" after the date part. `Tag` must hold a value, since
            ' `ToString` is called on it directly.
            .FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The data is copied to a string only after the user confirms. A cancelled dialog
                ' does no work.
                Dim Stripchart As String = CopyofData()
                ' Passing False makes the writer overwrite an existing file rather than append to
                ' it. `Using` closes the file even if the write throws.
                Using sw As New StreamWriter(SaveFileDialog1.FileName, False)
                    sw.Write(Stripchart)
                End Using
            End If
        End With

    End Sub

End Class
