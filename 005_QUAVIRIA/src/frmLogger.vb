' Collects power readings in dBm from measurement sources and shows them as numbered rows in a
' list view, formatted in dBm or watts, inside an MDI parent of type frmMain. Sources deliver
' readings through NewData on whatever thread raises their event; while running, the readings are
' queued in updateDataBuffer under a lock, and a 200 ms timer drains them into the list on the UI
' thread through AddNewestUpdates. While paused, readings wait in pausedDataBuffer until
' cmdPause_Click merges or drops them. Every row keeps its raw dBm reading in Tag, so unit
' changes, saving, statistics and max/min selection all work from that Tag rather than from the
' shown text. The MS collection, keyed by serial number, holds the attached sources and supplies
' the window caption, whose prefix frmLogger_Shown stores in the form's Tag; file, edit, unit and
' context commands are enabled only while paused.
Option Explicit On

Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Threading
Imports System.Threading.Thread

''' <summary>
''' Sources attach through AddSource, which subscribes NewData to the source's NewData event, and
''' detach through RemoveSource; Sources hands back the live collection rather than a snapshot.
''' </summary>
Public Class frmLogger
    Implements IMeasurementSink

#Region " Delegates "
    ''' <summary>
    ''' Parameterless delegate that lets AddNewestUpdates queue itself onto the UI thread with
    ''' BeginInvoke when the timer thread calls it.
    ''' </summary>
    Public Delegate Sub updateList()
#End Region

#Region " Enums "
    ''' <summary>
    ''' Selects how column 4 text is derived from a row's dBm Tag: dBm prints the reading with three
    ''' decimals, W_ENG converts to watts and uses EngFmt with four decimals, W_SCI converts to
    ''' watts and uses the format 0.00000e0. For a 30 dBm reading, the three forms are 30.000,
    ''' 1.0000e00 and 1.00000e0.
    ''' </summary>
    Public Enum MEAS_UNITS
        dBm = 0
        W_ENG = 1
        W_SCI = 2
    End Enum
    ''' <summary>
    ''' Records which preset font menu item was last chosen; a font picked through the font dialog
    ''' leaves this value as it was.
    ''' </summary>
    Public Enum DISPLAY_FONT
        FIXED_PITCH = 0
        VARIABLE_PITCH = 1
    End Enum
#End Region

#Region " Win32 Functions "

    Private Declare Function LockWindowUpdate Lib _
       "user32" (ByVal hwndLock As Long) As Long

#End Region

#Region " Constants "
    ''' <summary>
    ''' Milliseconds between timer ticks, so queued readings reach the list at most five times a
    ''' second however fast they arrive.
    ''' </summary>
    Private Const UPDATE_INTERVAL As Double = 200
    ''' <summary>
    ''' Caption of cmdPause while the logger is running; while paused the button shows the text
    ''' stored in its Tag instead.
    ''' </summary>
    Private Const PAUSE_STRING As String = "Pause"
#End Region


    ''' <summary>
    ''' Header markers of the older log format: a file counts as this version when its first line
    ''' contains both strings. cmdSaveDataToTextFile writes the newer 1.1 header, which
    ''' OpenUsingData does not accept.
    ''' </summary>
    Friend FILE_TYPE_NAME_1 As String = "PMA-12 Log"
    Friend FILE_TYPE_VERSION_1 As String = "1.0"


#Region " Private Variables "
    'Private Variables --------------------------------

    Private blnPaused As Boolean = False
    ''' <summary>
    ''' Attached sources keyed by their SN, so the same serial number cannot be added twice. It
    ''' stays Nothing until AddSource or frmLogger_Shown creates it, and RemoveSource,
    ''' ClearAllDataSources and FormClosing all expect it to exist.
    ''' </summary>
    Private MS As Collection
    Friend updateSW As Stopwatch = Stopwatch.StartNew
    Friend updateSWElapsedMS As Long
    ''' <summary>
    ''' Rows built by NewData while running, possibly on the source's thread; both the add in
    ''' NewData and the drain in AddNewestUpdates lock on this list itself.
    ''' </summary>
    Private updateDataBuffer As New Generic.List(Of ListViewItem)
    ''' <summary>
    ''' Rows received while paused; they are not shown until cmdPause_Click resumes and, depending
    ''' on blnAddBufferedItems, copies them into the list or discards them.
    ''' </summary>
    Private pausedDataBuffer As New Generic.List(Of ListViewItem)
    ''' <summary>
    ''' Last index given to a row. NewData increments it before use, so after a reset to 0 the first
    ''' row is 0000001. Opening a file sets it to the highest index loaded, and resuming with
    ''' discarded buffered rows sets it back to the last visible row.
    ''' </summary>
    Private cntr As Integer = 0
    ''' <summary>
    ''' Copy of the "show most recent" menu check; when True, AddNewestUpdates scrolls the newest
    ''' row into view after every batch.
    ''' </summary>
    Private blnShowMostRecent As Boolean = False
    ''' <summary>
    ''' Copy of the "add buffered data" menu check; True makes resuming append the rows collected
    ''' during the pause, False drops them.
    ''' </summary>
    Private blnAddBufferedItems As Boolean = True
    ''' <summary>
    ''' True after the user drags the top edge of a window sitting at the top of the parent;
    ''' MDIResize then keeps the height matched to the parent. blnMDIResize marks resizes made by
    ''' MDIResize so the Resize handler does not clear the lock.
    ''' </summary>
    Private lockHeight As Boolean = False
    Private blnMDIResize As Boolean = False
    ''' <summary>
    ''' Current display unit, read by NewData, AddNewestUpdates, cmdPause_Click and SetUnits
    ''' whenever a value is formatted.
    ''' </summary>
    Friend displayUnits As MEAS_UNITS = MEAS_UNITS.dBm
    Friend _displayFont As DISPLAY_FONT = DISPLAY_FONT.FIXED_PITCH
    Friend loggerPropertyPageObject As CLoggerControl = New CLoggerControl(Me)
#End Region

#Region " Properties "
    ''' <summary>
    ''' The setter does not assign displayUnits directly: it clicks the matching menu item so that
    ''' SetUnits updates the checks, the column header and every row's text, then refreshes the
    ''' parent's pg. When Value equals the current unit, SetUnits exits early, but pg is still
    ''' refreshed. The form must be an MDI child of a frmMain.
    ''' </summary>
    Friend Property Units() As MEAS_UNITS
        Get
            Return displayUnits
        End Get
        Set(ByVal Value As MEAS_UNITS)
            Select Case Value
                Case MEAS_UNITS.dBm
                    DBmToolStripMenuItem.PerformClick()
                Case MEAS_UNITS.W_ENG
                    WToolStripMenuItem_Eng.PerformClick()
                Case MEAS_UNITS.W_SCI
                    WToolStripMenuItem_Sci.PerformClick()
            End Select
            Dim mF As frmMain = MdiParent
            mF.pg.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Units: clicking the preset menu item lets SetFont change the list font and
    ''' _displayFont, after which the parent's pg is refreshed.
    ''' </summary>
    Friend Property DisplayFont() As DISPLAY_FONT
        Get
            Return _displayFont
        End Get
        Set(ByVal Value As DISPLAY_FONT)
            Select Case Value
                Case DISPLAY_FONT.FIXED_PITCH
                    FixedPitchToolStripMenuItem.PerformClick()
                Case DISPLAY_FONT.VARIABLE_PITCH
                    VariablePitchToolStripMenuItem.PerformClick()
            End Select
            Dim mF As frmMain = MdiParent
            mF.pg.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' The item is clicked only when its check state differs from Value; its Click handler then
    ''' copies the resulting Checked state into blnShowMostRecent.
    ''' </summary>
    Friend Property ScrollToMostRecentData() As Boolean
        Get
            Return ShowMostRecendToolStripMenuItem.Checked
        End Get
        Set(ByVal Value As Boolean)
            If ShowMostRecendToolStripMenuItem.Checked <> Value Then ShowMostRecendToolStripMenuItem.PerformClick()
        End Set
    End Property
    ''' <summary>
    ''' Clicked only when the check state differs from Value; the Click handler copies the resulting
    ''' state into blnAddBufferedItems.
    ''' </summary>
    Friend Property AddBufferedData() As Boolean
        Get
            Return AddBufferedDataToolStripMenuItem.Checked
        End Get
        Set(ByVal Value As Boolean)
            If AddBufferedDataToolStripMenuItem.Checked <> Value Then AddBufferedDataToolStripMenuItem.PerformClick()
        End Set
    End Property
#End Region

#Region " Private Declarations "

    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a pool thread rather than the UI thread, which is
    ''' why AddNewestUpdates checks InvokeRequired. It is created in frmLogger_Shown and disposed in
    ''' FormClosing.
    ''' </summary>
    Friend WithEvents updateTmr As Timers.Timer
    ''' <summary>
    ''' Position applied at the end of frmLogger_Shown, after the form has been shown, so the value
    ''' given through InitialLocation is the one the window keeps.
    ''' </summary>
    Private _initLocation As Point

#End Region

#Region " Form Methods "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region


#Region " Scaling Functions "
    ''' <summary>
    ''' Scales val by factors of 1000 into the range 1 to below 1000, counting the exponent in steps
    ''' of 3, then prints it with res decimals, an "e" and a two-digit exponent. For example, 0.1 W
    ''' with res 4 is multiplied once to 100, giving exponent -3 and the text 100.0000e-03, while 1
    ''' W needs no scaling and gives 1.0000e00. NaN is returned as its text without scaling.
    ''' </summary>
    Private Function EngFmt(ByVal val As Double, ByVal res As Integer) As String
        Dim exponent3 As Integer = 0
        If Double.IsNaN(val) Then
            Return Double.NaN.ToString
        End If
        If val >= 1 Then
            Do While val >= 1000
                val = val / 1000
                exponent3 += 3
            Loop
        Else
            Do While val < 1
                val = val * 1000
                exponent3 -= 3
            Loop
        End If
        Return val.ToString("F" & res.ToString) & "e" & exponent3.ToString("00")
    End Function
#End Region

#Region " Locking Logger in Main Window "
    ''' <summary>
    ''' Sizes the form to the client height of the default frmMain instance, minus its tsMain
    ''' toolstrip and a 5 pixel margin.
    ''' </summary>
    Private Sub SetToLockedHeight()
        Me.Height = frmMain.ClientRectangle.Height - frmMain.tsMain.Height - 5
    End Sub
    ''' <summary>
    ''' Reapplies the locked height when lockHeight is set. blnMDIResize is raised around the change
    ''' so the Resize event it triggers does not clear lockHeight.
    ''' </summary>
    Friend Sub MDIResize()
        If lockHeight Then
            blnMDIResize = True
            SetToLockedHeight()
            blnMDIResize = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The property is untyped, so the value is converted to Point when stored; it only takes
    ''' effect when frmLogger_Shown runs.
    ''' </summary>
    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            _initLocation = value
        End Set
    End Property

#Region " IMeasurementSink implementation "
    ''' <summary>
    ''' Builds the complete five-column row before it reaches the UI thread, with the index from
    ''' cntr, the source SN, the date, the time and the value in the current units, keeping the raw
    ''' dBm in Tag. Paused rows go to pausedDataBuffer and running rows to updateDataBuffer under
    ''' its lock. Any exception raised inside the Try is discarded, so it never propagates back into
    ''' the source that raised the event.
    ''' </summary>
    Friend Overloads Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSink.NewData
        '9999999|9999999|11/25/4567|12:34:56:789|----------
        Dim strSeparator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Try
            If blnPaused Then
                ' Static, so it keeps its value between calls; it starts at Nothing, the minimum
                ' Date, and marks when the paused count label was last rewritten.
                Static LastMsgTime As Date = Nothing
                Dim newLvItem As New ListViewItem
                Dim newDate As Date = Now
                cntr += 1
                ' Seven-digit zero-padded index, so the 42nd row after a counter reset reads
                ' 0000042. The file readers parse this text back into cntr.
                newLvItem.Text = cntr.ToString("0000000")
                ' Tag keeps the unformatted dBm reading; unit changes, saves and statistics all
                ' read it from here.
                newLvItem.Tag = value
                newLvItem.SubItems.Add(source.SN)
                newLvItem.SubItems.Add(newDate.ToShortDateString)
                ' The time is H:mm:ss plus the culture's decimal separator and three-digit
                ' milliseconds, for example 9:05:07.042 with a period separator: 11 or 12
                ' characters, which is the length the file readers accept.
                newLvItem.SubItems.Add(newDate.ToString("H:mm:ss") & strSeparator & newDate.Millisecond.ToString("D3"))
                If displayUnits = MEAS_UNITS.dBm Then
                    newLvItem.SubItems.Add(value.ToString("F3"))
                ElseIf displayUnits = MEAS_UNITS.W_ENG Then
                    ' Converts dBm to watts: 10^(dBm/10) gives milliwatts and 0.001 turns them
                    ' into watts, so 30 dBm gives 1000 mW, which is 1 W, and 20 dBm gives 0.1 W.
                    Dim powerW As Double = Math.Pow(10, CDbl(newLvItem.Tag) / 10) * 0.001
                    newLvItem.SubItems.Add(EngFmt(powerW, 4))
                ElseIf displayUnits = MEAS_UNITS.W_SCI Then
                    Dim powerW As Double = Math.Pow(10, CDbl(newLvItem.Tag) / 10) * 0.001
                    newLvItem.SubItems.Add(powerW.ToString("0.00000e0"))
                End If
                ' Paused rows stay out of the list view; cmdPause_Click decides later whether they
                ' are shown.
                pausedDataBuffer.Add(newLvItem)
                Dim elaspsedPaused As TimeSpan = newDate.Subtract(LastMsgTime)
                ' TimeSpan.Seconds is only the seconds component, so the label is rewritten once
                ' that component reaches 2 or more, not on every paused reading.
                If Math.Abs(elaspsedPaused.Seconds) > 1.0 Then
                    lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
                    LastMsgTime = newDate
                End If
            Else
                ' Same row layout as the paused branch, so rows merged after a pause match live
                ' rows column for column.
                Dim newLvItem As New ListViewItem
                Dim newDate As Date = Now
                cntr += 1
                newLvItem.Text = cntr.ToString("0000000")
                newLvItem.Tag = value
                newLvItem.SubItems.Add(source.SN)
                newLvItem.SubItems.Add(newDate.ToShortDateString)
                newLvItem.SubItems.Add(newDate.ToString("H:mm:ss") & strSeparator & newDate.Millisecond.ToString("D3"))
                If displayUnits = MEAS_UNITS.dBm Then
                    newLvItem.SubItems.Add(value.ToString("F3"))
                ElseIf displayUnits = MEAS_UNITS.W_ENG Then
                    Dim powerW As Double = Math.Pow(10, CDbl(newLvItem.Tag) / 10) * 0.001
                    newLvItem.SubItems.Add(EngFmt(powerW, 4))
                ElseIf displayUnits = MEAS_UNITS.W_SCI Then
                    Dim powerW As Double = Math.Pow(10, CDbl(newLvItem.Tag) / 10) * 0.001
                    newLvItem.SubItems.Add(powerW.ToString("0.00000e0"))
                End If
                ' The timer drains this list on another thread; holding the lock keeps an add from
                ' interleaving with the copy and Clear in AddNewestUpdates.
                SyncLock updateDataBuffer
                    updateDataBuffer.Add(newLvItem)
                End SyncLock
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A source whose SN is not in MS leaves both the handlers and the caption untouched. After a
    ''' removal, the caption is rebuilt from the Tag prefix plus the remaining SNs joined by ", ",
    ''' or becomes the prefix plus " Unassigned" when none are left.
    ''' </summary>
    Public Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        Dim blnRemoved As Boolean = False
        If MS.Count > 0 Then
            If MS.Contains(source.SN) Then
                RemoveHandler source.NewData, AddressOf NewData
                MS.Remove(source.SN)
                blnRemoved = True
            End If
        End If
        If blnRemoved Then
            Me.Text = Me.Tag.ToString
            If MS.Count > 0 Then
                ' This local shadows the row counter field; it only records that the first SN has
                ' been written, so later ones get a separator.
                Dim cntr As Int32 = 0
                For Each l As Object In MS
                    If TypeOf (l) Is IMeasurementSource Then
                        If cntr > 0 Then
                            Me.Text &= ", " & DirectCast(l, IMeasurementSource).SN
                        Else
                            Me.Text &= DirectCast(l, IMeasurementSource).SN
                            cntr += 1
                        End If
                    End If
                Next
            Else
                Me.Text = Me.Tag.ToString & " Unassigned"
            End If
        End If
    End Sub

    ''' <summary>
    ''' A source whose SN is already in MS returns at once, so the same serial number is never
    ''' subscribed twice. The first source replaces the caption with prefix plus SN and later ones
    ''' are appended: with prefix "Logger [3]: " and sources 123456 then 654321, the caption becomes
    ''' "Logger [3]: 123456, 654321". The event is subscribed only after the caption has been
    ''' updated.
    ''' </summary>
    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource
        If IsNothing(MS) Then MS = New Collection
        If Not MS.Contains(source.SN) Then
            MS.Add(source, source.SN)
        Else
            Exit Sub
        End If
        If MS.Count = 1 Then
            Me.Text = Me.Tag.ToString & source.SN
        ElseIf MS.Count > 1 Then
            Me.Text &= ", " & source.SN
        Else
            Me.Text = Me.Tag.ToString & source.SN
        End If
        AddHandler source.NewData, AddressOf NewData
    End Sub

    ''' <summary>
    ''' Returns MS itself, so callers see later additions and removals; it is Nothing until
    ''' AddSource or frmLogger_Shown has created it.
    ''' </summary>
    Public Function Sources() As Collection Implements IMeasurementSink.Sources
        Return MS
    End Function
#End Region

#Region " Button Handlers and Related Code "

#Region " Data Pause and Other Buttons "
    ''' <summary>
    ''' Toggles between running and paused. On resume, the button caption returns to PAUSE_STRING,
    ''' every editing command is disabled, and the buffered rows are merged or dropped before the
    ''' flag flips. On pause, the flag flips first, the button shows its Tag text, and the commands
    ''' are enabled so the list can be edited while no rows arrive.
    ''' </summary>
    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        If blnPaused Then
            Me.cmdPause.Text = PAUSE_STRING
            OpenToolStripMenuItem.Enabled = False
            SaveToolStripMenuItem.Enabled = False
            SaveInStripChartFormatToolStripMenuItem.Enabled = False
            PrintToolStripMenuItem.Enabled = False
            PrintPreviewToolStripMenuItem.Enabled = False
            CutToolStripMenuItem.Enabled = False
            CopyToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
            SelectAllToolStripMenuItem.Enabled = False
            UnselectAllToolStripMenuItem.Enabled = False
            SensorsToolStripMenuItem.Enabled = False
            UnitsToolStripMenuItem.Enabled = False
            FontToolStripMenuItem.Enabled = False
            lblSelectedCount.Visible = False
            DBmToolStripMenuItem.Enabled = False
            WToolStripMenuItem_Eng.Enabled = False
            WToolStripMenuItem_Sci.Enabled = False
            ctxDel.Enabled = False
            ctxCopy.Enabled = False
            ctxCut.Enabled = False
            ctxMax.Enabled = False
            ctxMinimum.Enabled = False
            ctxAverage.Enabled = False
            ctxSelectMaximum.Enabled = False
            ctxSelectMinimum.Enabled = False
            ' Buffered rows are re-created, and their value text is derived again from Tag because
            ' units can be changed while paused, which would leave text formatted at arrival time
            ' in the wrong units.
            If pausedDataBuffer.Count > 0 Then
                lv.SuspendLayout()
                If blnAddBufferedItems Then
                    For Each en In pausedDataBuffer
                        Dim newlvi As ListViewItem = lv.Items.Add(en.Text)
                        With newlvi
                            .Tag = CType(en.Tag, Double)
                            .SubItems.Add(en.SubItems.Item(1).Text)
                            .SubItems.Add(en.SubItems.Item(2).Text)
                            .SubItems.Add(en.SubItems.Item(3).Text)
                            If displayUnits = MEAS_UNITS.dBm Then
                                .SubItems.Add(CType(en.Tag, Double).ToString("F3"))
                            ElseIf displayUnits = MEAS_UNITS.W_ENG Then
                                Dim powerW As Double = Math.Pow(10, CDbl(en.Tag) / 10) * 0.001
                                .SubItems.Add(EngFmt(powerW, 4))
                            ElseIf displayUnits = MEAS_UNITS.W_SCI Then
                                Dim powerW As Double = Math.Pow(10, CDbl(en.Tag) / 10) * 0.001
                                .SubItems.Add(powerW.ToString("0.00000e0"))
                            End If
                        End With
                    Next
                Else
                    ' When buffered rows are dropped, numbering continues from the last shown row:
                    ' if the list ends at 0000120 and 30 rows were buffered (cntr at 150), cntr
                    ' becomes 120 and the next reading is 0000121. An empty list restarts at
                    ' 0000001.
                    If lv.Items.Count > 0 Then cntr = CInt(lv.Items(lv.Items.Count - 1).Text) Else cntr = 0
                End If
                pausedDataBuffer.Clear()
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
                lv.ResumeLayout()
            End If
            blnPaused = Not blnPaused
        Else
            blnPaused = Not blnPaused
            cmdPause.Text = cmdPause.Tag.ToString
            OpenToolStripMenuItem.Enabled = True
            SaveToolStripMenuItem.Enabled = True
            SaveInStripChartFormatToolStripMenuItem.Enabled = True
            PrintToolStripMenuItem.Enabled = True
            PrintPreviewToolStripMenuItem.Enabled = True
            CutToolStripMenuItem.Enabled = True
            CopyToolStripMenuItem.Enabled = True
            DeleteToolStripMenuItem.Enabled = True
            SelectAllToolStripMenuItem.Enabled = True
            UnselectAllToolStripMenuItem.Enabled = True
            SensorsToolStripMenuItem.Enabled = True
            UnitsToolStripMenuItem.Enabled = True
            FontToolStripMenuItem.Enabled = True
            DBmToolStripMenuItem.Enabled = True
            WToolStripMenuItem_Eng.Enabled = True
            WToolStripMenuItem_Sci.Enabled = True
            ctxDel.Enabled = True
            ctxCopy.Enabled = True
            ctxCut.Enabled = True
            ctxMax.Enabled = True
            ctxMinimum.Enabled = True
            ctxAverage.Enabled = True
            ctxSelectMaximum.Enabled = True
            ctxSelectMinimum.Enabled = True
            lblSelectedCount.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the first row, then sends Ctrl+Shift+End so the list view extends the selection to
    ''' the last row; the list needs focus first so the keystrokes reach it.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        If lv.Items.Count > 0 Then
            lv.Focus()
            lv.Items.Item(0).Selected = True
            SendKeys.Send("^+{END}")
        End If
    End Sub
    ''' <summary>
    ''' Fewer than 50 selected rows are removed one by one. Otherwise a new double-buffered list
    ''' view is built with cloned columns and the same layout, only unselected rows are copied into
    ''' it as text, and it replaces lv in Controls under the name "lv". Because lv is declared
    ''' WithEvents, assigning the new control moves the Resize and SelectedIndexChanged handlers
    ''' over to it.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim numItems As Int32 = lv.Items.Count
        If lv.SelectedItems.Count > 0 Then
            If lv.SelectedItems.Count < 50 Then
                lv.SuspendLayout()
                For Each itm As ListViewItem In lv.SelectedItems
                    lv.Items.RemoveAt(itm.Index)
                Next
                lv.ResumeLayout()
            Else
                Dim newlv As CListViewDoubleBuffered = New CListViewDoubleBuffered
                newlv.Location = lv.Location
                newlv.Size = lv.Size
                newlv.Anchor = lv.Anchor
                newlv.Columns.AddRange(New Windows.Forms.ColumnHeader() {DirectCast(lv.Columns(0).Clone, ColumnHeader), _
                                                                         DirectCast(lv.Columns(1).Clone, ColumnHeader), _
                                                                         DirectCast(lv.Columns(2).Clone, ColumnHeader), _
                                                                         DirectCast(lv.Columns(3).Clone, ColumnHeader), _
                                                                         DirectCast(lv.Columns(4).Clone, ColumnHeader)})
                newlv.ContextMenuStrip = cmsCalc
                newlv.Cursor = System.Windows.Forms.Cursors.Default
                newlv.Font = New System.Drawing.Font("Consolas", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                newlv.FullRowSelect = True
                newlv.HideSelection = False
                newlv.Location = lv.Location
                newlv.Size = lv.Size
                newlv.Name = "lv"
                newlv.TabIndex = 0
                newlv.UseCompatibleStateImageBehavior = False
                newlv.View = View.Details
                ' Each row is copied with its Tag and all four subitems, so the shown value keeps
                ' its current units and the raw dBm stays available.
                For Each lvi As ListViewItem In lv.Items
                    If Not lvi.Selected Then
                        Dim newlvi As ListViewItem = New ListViewItem(lvi.Text)
                        newlvi.Tag = lvi.Tag
                        newlvi.SubItems.Add(lvi.SubItems(1).Text)
                        newlvi.SubItems.Add(lvi.SubItems(2).Text)
                        newlvi.SubItems.Add(lvi.SubItems(3).Text)
                        newlvi.SubItems.Add(lvi.SubItems(4).Text)
                        newlv.Items.Add(newlvi)
                    End If
                Next
                ' The old control is removed by its name, lv is pointed at the new one, and only
                ' then is the old one disposed, so lv never refers to a disposed control while it
                ' is on the form.
                Dim oldLv = lv
                Me.Controls.Remove(Me.Controls("lv"))
                lv = Nothing
                newlv.Name = "lv"
                lv = newlv
                Me.Controls.Add(lv)
                oldLv.Dispose()
            End If
        End If
        ' The count label is refreshed together with the paused buffer size.
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
    End Sub
    ''' <summary>
    ''' Copies the selected rows, or every row when none is selected, as lines of five tab-separated
    ''' shown texts with a trailing tab, so values appear in the current display units. It shows an
    ''' error and returns Nothing when the list is empty.
    ''' </summary>
    Private Function LVContentsToString() As String
        Dim sb As New Text.StringBuilder
        sb.Clear()
        If lv.SelectedItems.Count > 0 Then
            For Each lvi As ListViewItem In lv.SelectedItems
                sb.AppendLine(lvi.SubItems(0).Text & Chr(9) & _
                              lvi.SubItems(1).Text & Chr(9) & _
                              lvi.SubItems(2).Text & Chr(9) & _
                              lvi.SubItems(3).Text & Chr(9) & _
                              lvi.SubItems(4).Text & Chr(9))
            Next
        Else
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to copy", "Copy Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
            For cntr As Int32 = 0 To lv.Items.Count - 1
                Dim lvi As ListViewItem = lv.Items(cntr)
                sb.AppendLine(lvi.SubItems(0).Text & Chr(9) & _
                              lvi.SubItems(1).Text & Chr(9) & _
                              lvi.SubItems(2).Text & Chr(9) & _
                              lvi.SubItems(3).Text & Chr(9) & _
                              lvi.SubItems(4).Text & Chr(9))
            Next
        End If
        Return sb.ToString
    End Function
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Dim b As String = LVContentsToString()
        ' With =, VB treats Nothing as an empty string, so both an empty result and Nothing end
        ' here before the clipboard is touched.
        If b = Nothing Then
            Exit Sub
        End If
        Clipboard.Clear()
        Clipboard.SetText(b)
    End Sub
    ''' <summary>
    ''' Each source is unsubscribed through RemoveSource; the caption is then reset to the bare
    ''' prefix, without " Unassigned", and the collection is emptied.
    ''' </summary>
    Public Sub ClearAllDataSources()
        For Each s As IMeasurementSource In MS
            RemoveSource(s)
        Next
        Text = Me.Tag.ToString
        MS.Clear()
    End Sub
#End Region

    ''' <summary>
    ''' Passes this form and the attached SNs, each followed by a tab (for example
    ''' "123456\t654321\t"), to the parent's ReDoSensors.
    ''' </summary>
    Private Sub cmdSensors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SensorsToolStripMenuItem.Click
        Dim mF As frmMain = MdiParent
        Dim sns As String = ""
        For Each l As Object In MS
            If TypeOf l Is IMeasurementSource Then
                sns &= DirectCast(l, IMeasurementSource).SN & Chr(9)
            End If
        Next
        mF.ReDoSensors(Me, sns)
    End Sub

    ''' <summary>
    ''' Unsubscribes every source so none keeps calling NewData on a closed form, then disposes the
    ''' timer so no further Elapsed ticks run.
    ''' </summary>
    Private Sub frmLogger_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each l As Object In MS
            If TypeOf l Is IMeasurementSource Then
                RemoveSource(l)
            End If
        Next
        If Not IsNothing(updateTmr) Then updateTmr.Dispose()
    End Sub

    ''' <summary>
    ''' Only writes a debug trace; deleting rows goes through the Delete menu item and the context
    ''' menu.
    ''' </summary>
    Private Sub frmLogger_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete Then Debug.WriteLine("Delete pressed")
    End Sub

    ''' <summary>
    ''' A resize counts as a top-edge drag when the form is within 10 pixels of the parent's top,
    ''' the cursor is the vertical sizing cursor, and the mouse is in the upper third of the form
    ''' (for a 300 pixel form, above client Y 100). Only with Top exactly 0 does the height lock and
    ''' snap to the parent; any other resize not made by MDIResize releases the lock.
    ''' </summary>
    Private Sub frmLogger_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not IsNothing(Me) And Not IsNothing(Me.MdiParent) Then
            Dim cp As Point = PointToClient(MousePosition)
            If Me.Top <= 10 And System.Windows.Forms.Cursor.Current = Cursors.SizeNS And cp.Y < Me.Height / 3 Then
                If Me.Top = 0 Then
                    lockHeight = True
                    SetToLockedHeight()
                    Exit Sub
                End If
            End If
            If Not blnMDIResize Then lockHeight = False
        End If
    End Sub
#End Region

#Region " Update Timer Elapsed Event "

#End Region

#Region " Logger Start "
    ''' <summary>
    ''' Builds the caption prefix from frmMain.NextDummyId and keeps it in Tag, where every later
    ''' caption rebuild reads it. It starts the update timer, creates MS if no source was added
    ''' earlier, lists any sources already added, and finally applies the stored location.
    ''' </summary>
    Private Sub frmLogger_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Tag = "Logger [" & frmMain.NextDummyId & "]: "
        Me.Text = Me.Tag.ToString
        updateTmr = New Timers.Timer
        updateTmr.AutoReset = True
        updateTmr.Interval = UPDATE_INTERVAL
        updateTmr.Enabled = True
        If IsNothing(MS) Then MS = New Collection
        If MS.Count > 0 Then
            Dim cntr As Int32 = 0
            For Each l As Object In MS
                If TypeOf (l) Is IMeasurementSource Then
                    If cntr > 0 Then
                        Me.Text &= ", " & DirectCast(l, IMeasurementSource).SN
                    Else
                        Me.Text &= DirectCast(l, IMeasurementSource).SN
                        cntr += 1
                    End If
                End If
            Next
        Else
            Me.Text = Me.Tag.ToString & " Unassigned"
        End If
        Location = _initLocation
    End Sub
#End Region

#Region " Save Data "
    ''' <summary>
    ''' Proposes a file name made from the dialog's Tag, the short date and time with slashes,
    ''' backslashes, colons and spaces replaced by underscores, and the current milliseconds, so
    ''' successive saves rarely collide. After confirmation, it writes the version 1.1 header and a
    ''' LANG line holding the current culture name, then the selected rows, or all rows when none is
    ''' selected.
    ''' </summary>
    Private Sub cmdSaveDataToTextFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        With SaveFileDialog1
            .FileName = SaveFileDialog1.Tag.ToString & _
                        Now.ToShortDateString().Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & _
                        Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & _
                        Now.Millisecond.ToString & ".txt"
        End With
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim sb As New Text.StringBuilder
            sb.Clear()
            sb.AppendLine("PMA-12 Log" & vbTab & "1.1")
            sb.AppendLine("LANG 1.1:" & CurrentThread.CurrentCulture.Name)
            ' An empty list is only detected after the dialog has been confirmed; the message is
            ' shown and no file is written.
            If lv.SelectedItems.Count <= 0 Then
                If lv.Items.Count <= 0 Then
                    MessageBox.Show("No items to save", "Save Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                For cntr As Int32 = 0 To lv.Items.Count - 1
                    Dim lvi As ListViewItem = lv.Items(cntr)
                    ' The value column is written from Tag with three decimals, so a saved file
                    ' always holds dBm whatever the display units are, while the date and time
                    ' keep their culture-formatted text.
                    sb.AppendLine(lvi.SubItems(0).Text & Chr(9) & _
                                  lvi.SubItems(1).Text & Chr(9) & _
                                  lvi.SubItems(2).Text & Chr(9) & _
                                  lvi.SubItems(3).Text & Chr(9) & _
                                  CType(lvi.Tag, Double).ToString("F3") & Chr(9))
                Next
            Else
                For Each lvi As ListViewItem In lv.SelectedItems
                    sb.AppendLine(lvi.SubItems(0).Text & Chr(9) & _
                                  lvi.SubItems(1).Text & Chr(9) & _
                                  lvi.SubItems(2).Text & Chr(9) & _
                                  lvi.SubItems(3).Text & Chr(9) & _
                                  CType(lvi.Tag, Double).ToString("F3") & Chr(9))
                Next
            End If
            ' Create or overwrite the file. 
            Using sw As New StreamWriter(SaveFileDialog1.FileName, False)
                sw.Write(sb.ToString)
            End Using
        End If
    End Sub

#End Region

#Region " Change Pausing Modes "
    ''' <summary>
    ''' Both menu handlers copy the item's Checked state into the flag that the pause and update
    ''' code actually reads.
    ''' </summary>
    Private Sub AddBufferedDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBufferedDataToolStripMenuItem.Click
        blnAddBufferedItems = AddBufferedDataToolStripMenuItem.Checked
    End Sub

    Private Sub ShowMostRecendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMostRecendToolStripMenuItem.Click
        blnShowMostRecent = ShowMostRecendToolStripMenuItem.Checked
    End Sub
#End Region

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
        lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
    End Sub

    Private Function ConvertWatts2PrefixedWatts_String(ByVal dblVal As Double, ByVal res As Int32) As String
        Dim strPrefix As String = Nothing
        Select Case dblVal
            Case Is > 0.001
                dblVal *= 1000
                strPrefix = " mW"
            Case Is > 0.000001
                dblVal *= 1000000
                strPrefix = " uW"
            Case Is > 0.000000001
                dblVal *= 1000000000
                strPrefix = " nW"
            Case Is > 0.000000000001
                dblVal *= 1000000000000
                strPrefix = " pW"
            Case Is > 0.000000000000001
                dblVal *= 1000000000000000
                strPrefix = " fW"
        End Select
        Select Case res
            Case 0
                Return String.Format("{0,8}", dblVal.ToString("F0")) & strPrefix
            Case 1
                Return String.Format("{0,8}", dblVal.ToString("F1")) & strPrefix
            Case 2
                Return String.Format("{0,8}", dblVal.ToString("F2")) & strPrefix
            Case 3
                Return String.Format("{0,8}", dblVal.ToString("F3")) & strPrefix
            Case Else
                Select Case res
                    Case 0
                        Return "--- mW"
                    Case 1
                        Return "---.- mW"
                    Case 2
                        Return "---.-- mW"
                    Case 3
                        Return "---.--- mW"
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Identifies the clicked item by comparing GetHashCode values and sets the three checks
    ''' radio-style. If the chosen unit is already active, it exits after setting the checks;
    ''' otherwise it renames column 4 and rewrites every row's value text from its dBm Tag, for
    ''' example -10 dBm becoming 100.0000e-06 in W_ENG, then refreshes the list and the parent's pg.
    ''' </summary>
    Private Sub SetUnits(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DBmToolStripMenuItem.Click, WToolStripMenuItem_Eng.Click, WToolStripMenuItem_Sci.Click
        If sender.GetHashCode = DBmToolStripMenuItem.GetHashCode Then
            DBmToolStripMenuItem.Checked = True
            WToolStripMenuItem_Eng.Checked = False
            WToolStripMenuItem_Sci.Checked = False
            If Not displayUnits = MEAS_UNITS.dBm Then
                displayUnits = MEAS_UNITS.dBm
            Else
                Exit Sub
            End If
        ElseIf sender.GetHashCode = WToolStripMenuItem_Eng.GetHashCode Then
            DBmToolStripMenuItem.Checked = False
            WToolStripMenuItem_Eng.Checked = True
            WToolStripMenuItem_Sci.Checked = False
            If Not displayUnits = MEAS_UNITS.W_ENG Then
                displayUnits = MEAS_UNITS.W_ENG
            Else
                Exit Sub
            End If
        ElseIf sender.GetHashCode = WToolStripMenuItem_Sci.GetHashCode Then
            DBmToolStripMenuItem.Checked = False
            WToolStripMenuItem_Eng.Checked = False
            WToolStripMenuItem_Sci.Checked = True
            If Not displayUnits = MEAS_UNITS.W_SCI Then
                displayUnits = MEAS_UNITS.W_SCI
            Else
                Exit Sub
            End If
        End If
        If displayUnits = MEAS_UNITS.dBm Then
            lv.Columns(4).Text = "Value (dBm)"
            For Each lvi As ListViewItem In lv.Items
                lvi.SubItems(4).Text = CType(lvi.Tag, Double).ToString("F3")
            Next
        ElseIf displayUnits = MEAS_UNITS.W_ENG Then
            lv.Columns(4).Text = "Value (W)"
            For Each lvi As ListViewItem In lv.Items
                Dim powerW As Double = Math.Pow(10, CDbl(lvi.Tag) / 10) * 0.001
                lvi.SubItems(4).Text = EngFmt(powerW, 4)
            Next
        ElseIf displayUnits = MEAS_UNITS.W_SCI Then
            lv.Columns(4).Text = "Value (W)"
            For Each lvi As ListViewItem In lv.Items
                Dim powerW As Double = Math.Pow(10, CDbl(lvi.Tag) / 10) * 0.001
                lvi.SubItems(4).Text = powerW.ToString("0.00000e0")
            Next
        End If
        lv.Refresh()
        Dim mF As frmMain = MdiParent
        mF.pg.Refresh()
    End Sub
    ''' <summary>
    ''' Any sender that is not the fixed-pitch item is treated as the variable-pitch choice. Both
    ''' presets use 8.5 point fonts, and _displayFont records which one was chosen.
    ''' </summary>
    Private Sub SetFont(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FixedPitchToolStripMenuItem.Click, VariablePitchToolStripMenuItem.Click
        If sender.GetHashCode = FixedPitchToolStripMenuItem.GetHashCode Then
            FixedPitchToolStripMenuItem.Checked = True
            VariablePitchToolStripMenuItem.Checked = False
            lv.Font = New Font("Consolas", 8.5)
            _displayFont = DISPLAY_FONT.FIXED_PITCH
        Else
            FixedPitchToolStripMenuItem.Checked = False
            VariablePitchToolStripMenuItem.Checked = True
            lv.Font = New Font("Microsoft Sans Serif", 8.5)
            _displayFont = DISPLAY_FONT.VARIABLE_PITCH
        End If
        Dim mF As frmMain = MdiParent
        mF.pg.Refresh()
    End Sub

    ''' <summary>
    ''' Clears both preset checks but leaves _displayFont unchanged, so DisplayFont still reports
    ''' the last preset even though the dialog's font is shown.
    ''' </summary>
    Private Sub FontTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontTypeToolStripMenuItem.Click
        FixedPitchToolStripMenuItem.Checked = False
        VariablePitchToolStripMenuItem.Checked = False
        If dlgFont.ShowDialog() = DialogResult.OK Then
            lv.Font = dlgFont.Font
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Loads log text supplied by the caller, then attaches this form to frmMain and shows it. Only
    ''' a first line containing both version 1.0 markers is read; other text just leaves the list
    ''' cleared. Lines are trimmed before use, so stray line-break characters around them are
    ''' ignored, and blank lines are skipped without being counted as bad.
    ''' </summary>
    Friend Sub OpenUsingData(ByVal strData As String)
        Dim BadLine As Int32 = 0
        Dim lvItems As String()
        lvItems = strData.Split(vbCrLf)
        lv.Items.Clear()
        displayUnits = MEAS_UNITS.dBm
        If strData.Length > 0 Then
            lvItems = strData.Split(vbCrLf)
            If lvItems(0).Contains(FILE_TYPE_NAME_1) And lvItems(0).Contains(FILE_TYPE_VERSION_1) Then
                If lvItems.Length > 1 Then
                    Try
                        Dim strLangOrFirstLogLine As String = ""
                        Dim blnHeaderFound As Boolean = False
                        Dim blnLineFound As Boolean = False
                        lv.Visible = False
                        ' The list is hidden while rows are added, and DoEvents after each line
                        ' keeps the application responsive during long files.
                        For lineIdx As Int32 = 1 To lvItems.GetUpperBound(0)
                            If lvItems(lineIdx).Trim.Length = 0 Then
                                Continue For
                            End If
                            blnLineFound = False
                            'Now read in and check the stored data
                            Dim fields() As String = lvItems(lineIdx).Trim.Split(Chr(9))
                            If Not IsNothing(fields) Then
                                Dim index As Int32
                                ' A valid line has exactly five tab-separated fields: a numeric
                                ' index, a 6-character SN, a date, a time of 11 or 12 characters,
                                ' and a numeric dBm value. Any line failing these checks is
                                ' counted in BadLine and reported once at the end.
                                If fields.GetUpperBound(0) = 4 Then
                                    blnLineFound = True
                                    blnLineFound = blnLineFound And IsNumeric(fields(0))
                                    blnLineFound = blnLineFound And fields(1).Trim.Length = 6
                                    blnLineFound = blnLineFound And IsDate(fields(2))
                                    blnLineFound = blnLineFound And (fields(3).Trim.Length = 11 Or fields(3).Trim.Length = 12) 'Could be _10:10:10.999 instead of 10:10:10:999
                                    blnLineFound = blnLineFound And IsNumeric(fields(4))
                                    If blnLineFound Then
                                        ' The time must split on colons into exactly three numeric
                                        ' parts: 9:05:07.042 gives 9, 05 and 07.042 and passes,
                                        ' while 9:05:07:042 gives four parts and fails.
                                        Dim fields2() As String = fields(3).Split(":"c)
                                        If Not IsNothing(fields2) Then
                                            If fields2.GetUpperBound(0) = 2 Then
                                                blnLineFound = blnLineFound And IsNumeric(fields2(0).Trim)
                                                blnLineFound = blnLineFound And IsNumeric(fields2(1).Trim)
                                                blnLineFound = blnLineFound And IsNumeric(fields2(2).Trim)
                                            Else
                                                blnLineFound = False
                                            End If
                                        Else
                                            blnLineFound = False
                                        End If
                                    End If
                                End If

                                If blnLineFound Then
                                    ' Leading zeros are stripped before conversion, so 0000042
                                    ' becomes 42. Only indices above cntr are added, so rows must
                                    ' arrive in increasing order; a repeated or smaller index is
                                    ' skipped without counting as a bad line.
                                    index = CType(fields(0).TrimStart("0"c), Int32)

                                    If index > cntr Then
                                        cntr = index
                                        Dim lvi As ListViewItem = lv.Items.Add(index.ToString("0000000"))
                                        ' Tag is parsed from the file's value text, and the column
                                        ' keeps that text as read, which matches the dBm display
                                        ' this method switches to.
                                        lvi.Tag = CType(fields(4), Double)
                                        lvi.SubItems.Add(fields(1))
                                        lvi.SubItems.Add(fields(2))
                                        lvi.SubItems.Add(fields(3))
                                        lvi.SubItems.Add(fields(4))
                                    End If
                                End If
                            Else
                                blnLineFound = False
                            End If
                            If Not blnLineFound Then BadLine += 1
                            Application.DoEvents()
                        Next
                        lv.Visible = True
                    Catch ex As Exception
                        MessageBox.Show("Error in reading data", "Logger Read File", MessageBoxButtons.OK)
                    End Try
                    If BadLine > 0 Then
                        MessageBox.Show("One or more lines of text were found that did not match the required data format. All such text was ignored.", "Open Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End If
        Me.MdiParent = frmMain
        Me.Show()
    End Sub
    ''' <summary>
    ''' Asks for confirmation before discarding existing rows, then reads the chosen file into a
    ''' fresh list view. A version 1.0 file is accepted only under a culture whose name contains
    ''' "en"; a version 1.1 file needs its LANG line to contain the current culture name, because
    ''' dates and decimal separators in the file were written in the saving culture's format.
    ''' </summary>
    Private Sub cmdOpenDataFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        Dim proceedWithOpen As Boolean = True
        If lv.Items.Count > 0 Then
            proceedWithOpen = MessageBox.Show("Current data will be cleared and lost. Are you sure you want to continue?", "Open Log File", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes
            If proceedWithOpen Then
                lv.Items.Clear()
                displayUnits = MEAS_UNITS.dBm
            End If
        End If
        If proceedWithOpen Then
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Try
                    Dim sb As New Text.StringBuilder
                    ' The counter restarts at 0, so any file whose indices start at 1 and increase
                    ' loads completely.
                    cntr = 0
                    If FileIO.FileSystem.FileExists(OpenFileDialog1.FileName) Then
                        Try
                            Using sr As New StreamReader(OpenFileDialog1.FileName)
                            Dim firstLine As String = sr.ReadLine
                            Dim langLine As String = Nothing
                            Dim logLine As String = ""
                            Dim oldFileFound As Boolean = False
                            Dim logLineFound As Boolean = False
                            Dim badLogCount As Int32 = 0 'This will be increased if text lines are not found
                            sb.Clear()
                            If firstLine.Contains(FILE_TYPE_NAME_1) And firstLine.Contains(FILE_TYPE_VERSION_1) Then
                                If CurrentThread.CurrentCulture.Name.Contains("en") Then
                                    oldFileFound = True
                                Else
                                    MessageBox.Show("File type or file version or language error.", "Open Log File", MessageBoxButtons.OK)
                                    ' Exit Sub inside the Using block still disposes the reader;
                                    ' the logger is then left in its current pause state.
                                    Exit Sub
                                End If
                            ElseIf firstLine.Contains("PMA-12 Log" & vbTab & "1.1") Then
                                langLine = sr.ReadLine
                                If langLine.Contains(CurrentThread.CurrentCulture.Name) Then
                                    oldFileFound = True
                                Else
                                    MessageBox.Show("File type or file version or language error.", "Open Log File", MessageBoxButtons.OK)
                                    Exit Sub
                                End If
                            Else
                                MessageBox.Show("File type or file version or language error.", "Open Log File", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                            'Clear the listview and prepare to open the older file
                            Dim newlv As New CListViewDoubleBuffered
                            ' A new list view with cloned columns receives the rows, so the shown
                            ' list is swapped only once the whole file has been read.
                            newlv.Location = lv.Location
                            newlv.Anchor = lv.Anchor
                            newlv.Columns.AddRange(New Windows.Forms.ColumnHeader() {DirectCast(lv.Columns(0).Clone, ColumnHeader), _
                                                                                     DirectCast(lv.Columns(1).Clone, ColumnHeader), _
                                                                                     DirectCast(lv.Columns(2).Clone, ColumnHeader), _
                                                                                     DirectCast(lv.Columns(3).Clone, ColumnHeader), _
                                                                                     DirectCast(lv.Columns(4).Clone, ColumnHeader)})
                            newlv.ContextMenuStrip = cmsCalc
                            newlv.Cursor = System.Windows.Forms.Cursors.Default
                            newlv.Font = New System.Drawing.Font("Consolas", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                            newlv.FullRowSelect = True
                            newlv.HideSelection = False
                            newlv.Location = lv.Location
                            newlv.Size = lv.Size
                            newlv.Name = "lv"
                            newlv.TabIndex = 0
                            newlv.UseCompatibleStateImageBehavior = False
                            newlv.View = View.Details

                            If oldFileFound Then
                                ' Units are forced back to dBm and the header renamed, because
                                ' loaded rows carry their value text exactly as the file stores
                                ' it, which is dBm.
                                lv.Items.Clear()
                                displayUnits = MEAS_UNITS.dBm
                                DBmToolStripMenuItem.Checked = True
                                WToolStripMenuItem_Eng.Checked = False
                                WToolStripMenuItem_Sci.Checked = False
                                lv.Columns(4).Text = "Value (dBm)"
                                newlv.Columns(4).Text = "Value (dBm)"
                                If Not sr.EndOfStream Then
                                    Try
                                        Do
                                            logLine = sr.ReadLine()
                                            ' Lines beginning with "#" are treated as comments and
                                            ' skipped.
                                            If logLine.Substring(0, 1) = "#" Then
                                                Continue Do
                                            End If
                                            logLineFound = False
                                            'Now read in and check the stored data
                                            Dim fields() As String = logLine.Trim.Split(Chr(9))
                                            If Not IsNothing(fields) Then
                                                Dim index As Int32
                                                If fields.GetUpperBound(0) = 4 Then
                                                    logLineFound = True
                                                    logLineFound = logLineFound And IsNumeric(fields(0))
                                                    logLineFound = logLineFound And fields(1).Trim.Length = 6
                                                    logLineFound = logLineFound And IsDate(fields(2))
                                                    logLineFound = logLineFound And (fields(3).Trim.Length = 11 Or fields(3).Trim.Length = 12) 'Could be _10:10:10.999 instead of 10:10:10:999
                                                    logLineFound = logLineFound And IsNumeric(fields(4))
                                                    If logLineFound Then
                                                        Dim fields2() As String = fields(3).Split(":"c)
                                                        If Not IsNothing(fields2) Then
                                                            If fields2.GetUpperBound(0) = 2 Then
                                                                logLineFound = logLineFound And IsNumeric(fields2(0).Trim)
                                                                logLineFound = logLineFound And IsNumeric(fields2(1).Trim)
                                                                logLineFound = logLineFound And IsNumeric(fields2(2).Trim)
                                                            Else
                                                                logLineFound = False
                                                            End If
                                                        Else
                                                            logLineFound = False
                                                        End If
                                                    End If
                                                End If
                                                If logLineFound Then
                                                    index = CType(fields(0).TrimStart("0"c), Int32)
                                                    ' Same rule as OpenUsingData: only strictly
                                                    ' increasing indices are added, and each accepted
                                                    ' index moves cntr up so live numbering continues
                                                    ' after the file's last row.
                                                    If index > cntr Then
                                                        cntr = index
                                                        Dim lvi As ListViewItem = newlv.Items.Add(index.ToString("0000000"))
                                                        lvi.Tag = CType(fields(4), Double)
                                                        lvi.SubItems.Add(fields(1))
                                                        lvi.SubItems.Add(fields(2))
                                                        lvi.SubItems.Add(fields(3))
                                                        lvi.SubItems.Add(fields(4))
                                                    End If
                                                End If
                                            Else
                                                logLineFound = False
                                            End If
                                            If Not logLineFound Then badLogCount += 1
                                            Application.DoEvents()
                                        Loop While Not sr.EndOfStream
                                        ' The swap runs only if reading finished without an
                                        ' exception; because lv is WithEvents, its handlers move
                                        ' to the new control.
                                        Dim oldLv = lv
                                        Me.Controls.Remove(Me.Controls("lv"))
                                        lv = Nothing
                                        newlv.Name = "lv"
                                        lv = newlv
                                        Me.Controls.Add(lv)
                                        oldLv.Dispose()
                                    Catch ex As Exception
                                        MessageBox.Show("Error in reading data", "Logger Read File", MessageBoxButtons.OK)
                                    End Try
                                    If badLogCount > 0 Then
                                        MessageBox.Show("One or more lines of text were found that did not match the required data format. All such text was ignored.", "Open Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End If
                            End If
                            End Using
                        Catch ex As Exception
                            MessageBox.Show("Unable to open looger file: " & vbCrLf & vbCrLf & ex.Message, "Open Logger File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                    ' Setting the flag to False and clicking the button leaves the logger paused,
                    ' so loaded rows are not mixed with incoming readings and the editing commands
                    ' are enabled.
                    blnPaused = False
                    cmdPause.PerformClick()
                    lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString & " Buf: " & pausedDataBuffer.Count.ToString
                Catch ex As Exception
                    MessageBox.Show("File access error. You may be trying to access a file to which you are currently logging. If so, close the logging file and try again.", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    Private WithEvents ppDlg As PrintPreviewDialog
    ''' <summary>
    ''' Same row choice as LVContentsToString, but columns are padded to fixed widths (8, 8, 12, 14,
    ''' and 11 right-aligned for the value) so they line up in a monospaced print font. It shows an
    ''' error and returns Nothing when the list is empty.
    ''' </summary>
    Private Function LVContentsToPrintedString() As String
        Dim sb As New Text.StringBuilder
        sb.Clear()
        If lv.SelectedItems.Count > 0 Then
            For Each lvi As ListViewItem In lv.SelectedItems
                sb.AppendLine(lvi.SubItems(0).Text.PadRight(8) & _
                              lvi.SubItems(1).Text.PadRight(8) & _
                              lvi.SubItems(2).Text.PadRight(12) & _
                              lvi.SubItems(3).Text.PadRight(14) & _
                              lvi.SubItems(4).Text.PadLeft(11))
            Next
        Else
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to copy", "Copy Log Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
            For cntr As Int32 = 0 To lv.Items.Count - 1
                Dim lvi As ListViewItem = lv.Items(cntr)
                sb.AppendLine(lvi.SubItems(0).Text.PadRight(8) & _
                              lvi.SubItems(1).Text.PadRight(8) & _
                              lvi.SubItems(2).Text.PadRight(12) & _
                              lvi.SubItems(3).Text.PadRight(14) & _
                              lvi.SubItems(4).Text.PadLeft(11))
            Next
        End If
        Return sb.ToString
    End Function

#Region " Printing Stuff "
    ''' <summary>
    ''' Printing state shared between the setup methods and pd_PrintPage; the line array and
    ''' next-line index persist across the page callbacks of one print job.
    ''' </summary>
    Private strToPrint As String
    Private linesToPrint() As String
    Private indexOfNextLineToPrint As Integer
    Private printFont As Font

    ''' <summary>
    ''' Builds the text, attaches pd_PrintPage, splits the text at carriage returns (pd_PrintPage
    ''' trims the line feed each piece keeps) and prints straight to the default printer. Nothing
    ''' and empty text both end with a message.
    ''' </summary>
    Private Sub PrintListView(ByVal pd As PrintDocument)

        Try
            strToPrint = LVContentsToPrintedString()
            If strToPrint = Nothing Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If
            If strToPrint.Length <= 0 Then
                MessageBox.Show("Nothing to print", "Print Log Data", MessageBoxButtons.OK)
                Exit Sub
            End If
            printFont = New Font("Consolas", 8.25)
            AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage
            linesToPrint = strToPrint.Split(vbCr)
            indexOfNextLineToPrint = 0
            pd.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A new PrintDocument is created for every print or preview, so pd_PrintPage is never attached
    ''' twice to the same document.
    ''' </summary>
    Private pd As PrintDocument
    Private pageCntr As Int32 = 0
    ''' <summary>
    ''' Resets the page number before PrintListView sets up the lines and starts printing.
    ''' </summary>
    Private Sub mnuPrintData(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        pd = New PrintDocument
        pageCntr = 1
        PrintListView(pd)
    End Sub
    ''' <summary>
    ''' Draws a header and a rule on the first two lines, then as many stored lines as fit, then a
    ''' page number two lines below the last. maxLinesPerPage is the margin height divided by the
    ''' font height, minus 3: for a margin height of 900 and a font height of 15 that gives 57, so
    ''' data lines fill rows 2 through 57, which is 56 lines per page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, _
                    ByVal ev As PrintPageEventArgs)
        Dim cntr As Int32 = 0
        Dim lineCntr As Single = 0
        Dim MarginBoundsX As Single = ev.MarginBounds.Left
        Dim MarginBoundsY As Single = ev.MarginBounds.Top
        Dim strToPrint As String = Nothing
        Dim maxLinesPerPage As Single = 0
        maxLinesPerPage = ev.MarginBounds.Height / printFont.GetHeight(ev.Graphics)
        maxLinesPerPage -= 3
        strToPrint = " Index   SN#      Date         Time            Power".Trim 'tabs weren't working
        lineCntr = MarginBoundsY + cntr * printFont.GetHeight(ev.Graphics)
        ev.Graphics.DrawString(strToPrint, printFont, Brushes.Black, _
         MarginBoundsX, lineCntr, New StringFormat())
        cntr += 1
        strToPrint = "------------------------------------------------------".Trim
        lineCntr = MarginBoundsY + cntr * printFont.GetHeight(ev.Graphics)
        ev.Graphics.DrawString(strToPrint, printFont, Brushes.Black, _
         MarginBoundsX, lineCntr, New StringFormat())
        cntr += 1
        Do While cntr <= maxLinesPerPage And indexOfNextLineToPrint <= linesToPrint.GetUpperBound(0)
            strToPrint = linesToPrint(indexOfNextLineToPrint).Trim
            If Not strToPrint Is Nothing Then
                lineCntr = MarginBoundsY + cntr * printFont.GetHeight(ev.Graphics)
                ev.Graphics.DrawString(strToPrint, printFont, Brushes.Black, _
                 MarginBoundsX, lineCntr, New StringFormat())
                cntr += 1
            End If
            indexOfNextLineToPrint += 1
        Loop
        ' The page number starts at the horizontal middle of the page, so the text itself sits
        ' just right of centre.
        lineCntr = MarginBoundsY + (cntr + 2) * printFont.GetHeight(ev.Graphics)
        strToPrint = "- " & pageCntr & " -"
        pageCntr += 1
        ev.Graphics.DrawString(strToPrint, printFont, Brushes.Black, _
         CType(ev.PageBounds.Width / 2, Single), lineCntr, New StringFormat())
        ' Another page is requested only while real lines remain; the final fragment after the
        ' last line break is empty, so when it alone is left, printing stops. The index and page
        ' counter are reset so a later print from the preview starts again at page 1.
        If indexOfNextLineToPrint < linesToPrint.GetUpperBound(0) Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
            indexOfNextLineToPrint = 0
            pageCntr = 1
        End If
    End Sub

    ''' <summary>
    ''' Prepares the same state as PrintListView but hands the document to a preview dialog, which
    ''' raises the PrintPage events itself.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        pd = New PrintDocument
        AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage
        printFont = New Font("Consolas", 8.25)
        strToPrint = LVContentsToPrintedString()
        If strToPrint = Nothing Then Exit Sub
        linesToPrint = strToPrint.Split(vbCr)
        indexOfNextLineToPrint = 0
        pageCntr = 1
        ppDlg = New PrintPreviewDialog
        ppDlg.Document = pd
        ppDlg.ShowDialog()
    End Sub
#End Region

    ''' <summary>
    ''' Sets the flag to the opposite of the request and then clicks the button, which toggles it
    ''' back: Paused(True) leaves blnPaused True with the editing commands enabled, and
    ''' Paused(False) resumes with buffered rows handled as in cmdPause_Click.
    ''' </summary>
    Friend Sub Paused(ByVal blnEnable As Boolean)
        'blnPaused is reset now to reflect the state of the paused button
        blnPaused = Not blnEnable
        'Call the pause sub to reset the state of the logger
        'control lists.
        cmdPause.PerformClick()
    End Sub
    ''' <summary>
    ''' dBm2W and W2dBm are inverses around 1 mW: 0 dBm is 0.001 W, and W2dBm(0.001) is 10 times
    ''' log10(1), which is 0.
    ''' </summary>
    Private Function dBm2W(ByVal dBm As Double) As Double
        Return Math.Pow(10, dBm / 10) * 0.001
    End Function
    Private Function W2dBm(ByVal W As Double) As Double
        Return 10 * Math.Log10(W / 0.001)
    End Function
    ''' <summary>
    ''' Averages in linear power rather than in dBm: -10 dBm and -20 dBm are 0.1 mW and 0.01 mW,
    ''' whose mean of 0.055 mW is about -12.596 dBm, not -15. A selection of two or more rows limits
    ''' the calculation to those rows; one selected row or none uses every row. The result is shown
    ''' in the current units.
    ''' </summary>
    Private Sub CalculateAveragePower(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxAverage.Click
        Dim meanPower As Double = 0
        Dim sumPower As Double = 0, count As Double = 0
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each lvi As ListViewItem In lv.SelectedItems
                    If IsNumeric(lvi.Tag.ToString) Then
                        sumPower += dBm2W(CType(lvi.Tag.ToString, Double))
                        count += 1
                    End If
                Next
            Else
                For Each lvi As ListViewItem In lv.Items
                    If IsNumeric(lvi.Tag.ToString) Then
                        sumPower += dBm2W(CType(lvi.Tag.ToString, Double))
                        count += 1
                    End If
                Next
            End If
            meanPower = sumPower / count
            Dim tempStr As String = Nothing
            Select Case Units
                Case MEAS_UNITS.dBm
                    Dim dBmVal As Double = W2dBm(meanPower)
                    tempStr = dBmVal.ToString("F3") & " dBm"
                Case MEAS_UNITS.W_ENG
                    tempStr = EngFmt(meanPower, 3) & " W"
                Case MEAS_UNITS.W_SCI
                    tempStr = meanPower.ToString("0.00000e0") & " W"
            End Select
            MessageBox.Show("Average power = " & tempStr, "Average Power", MessageBoxButtons.OK)
        End If
    End Sub
    ''' <summary>
    ''' The search runs on the dBm Tag values, starting below any expected reading at -10000, and
    ''' only the result is converted to the display units. The selection rule is the same as for the
    ''' average.
    ''' </summary>
    Private Sub CacluateMaxPower(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMax.Click
        Dim maxPower As Double = -10000
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each lvi As ListViewItem In lv.SelectedItems
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) > maxPower Then
                            maxPower = CType(lvi.Tag.ToString, Double)
                        End If
                    End If
                Next
            Else
                For Each lvi As ListViewItem In lv.Items
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) > maxPower Then
                            maxPower = CType(lvi.Tag.ToString, Double)
                        End If
                    End If
                Next
            End If
            Dim tempStr As String = Nothing
            Select Case Units
                Case MEAS_UNITS.dBm
                    tempStr = maxPower.ToString("F3") & " dBm"
                Case MEAS_UNITS.W_ENG
                    tempStr = EngFmt(dBm2W(maxPower), 3) & " W"
                Case MEAS_UNITS.W_SCI
                    Dim powerW As Double = dBm2W(maxPower)
                    tempStr = powerW.ToString("0.00000e0") & " W"
            End Select
            MessageBox.Show("Maximum power = " & tempStr, "Maximum Power", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the maximum search, starting from 1000000 dBm so that any reading replaces the start
    ''' value.
    ''' </summary>
    Private Sub CalculateMinPower(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMinimum.Click
        Dim minPower As Double = 1000000
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each lvi As ListViewItem In lv.SelectedItems
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) < minPower Then
                            minPower = CType(lvi.Tag.ToString, Double)
                        End If
                    End If
                Next
            Else
                For Each lvi As ListViewItem In lv.Items
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) < minPower Then
                            minPower = CType(lvi.Tag.ToString, Double)
                        End If
                    End If
                Next
            End If
            Dim tempStr As String = Nothing
            Select Case Units
                Case MEAS_UNITS.dBm
                    tempStr = minPower.ToString("F3") & " dBm"
                Case MEAS_UNITS.W_ENG
                    tempStr = EngFmt(dBm2W(minPower), 3) & " W"
                Case MEAS_UNITS.W_SCI
                    Dim powerW As Double = dBm2W(minPower)
                    tempStr = powerW.ToString("0.00000e0") & " W"
            End Select
            MessageBox.Show("Minimum power = " & tempStr, "Minimum Power", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' The context menu items forward to the main menu items, so both menus share one
    ''' implementation.
    ''' </summary>
    Private Sub ctxCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxCut.Click
        CutToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ctxCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxCopy.Click
        CopyToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ctxDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxDel.Click
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Copies before deleting so the removed rows reach the clipboard; Delete then works on the
    ''' same selection that Copy used.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub UnselectAllToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnselectAllToolStripMenuItem.Click
        lv.SelectedItems.Clear()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
#Region " Handling the updating of the list view "
    ''' <summary>
    ''' When called from the timer thread, it queues itself on the UI thread with BeginInvoke and
    ''' returns without waiting. On the UI thread it drains the buffer under its lock, re-creating
    ''' each row and formatting the value from Tag in the current units, so a unit change made after
    ''' a reading arrived is still honoured. It then updates the count, scrolls if requested and
    ''' empties the buffer.
    ''' </summary>
    Private Sub AddNewestUpdates()
        If Me.InvokeRequired Then
            Dim d As New updateList(AddressOf AddNewestUpdates)
            Me.BeginInvoke(d)
        Else

            SyncLock updateDataBuffer
                lv.SuspendLayout()
                For Each en In updateDataBuffer
                    Dim newlvi As ListViewItem = lv.Items.Add(en.Text)
                    With newlvi
                        .Tag = CType(en.Tag, Double)
                        .SubItems.Add(en.SubItems.Item(1).Text)
                        .SubItems.Add(en.SubItems.Item(2).Text)
                        .SubItems.Add(en.SubItems.Item(3).Text)
                        If displayUnits = MEAS_UNITS.dBm Then
                            .SubItems.Add(CType(en.Tag, Double).ToString("F3"))
                        ElseIf displayUnits = MEAS_UNITS.W_ENG Then
                            Dim powerW As Double = Math.Pow(10, CDbl(en.Tag) / 10) * 0.001
                            .SubItems.Add(EngFmt(powerW, 4))
                        ElseIf displayUnits = MEAS_UNITS.W_SCI Then
                            Dim powerW As Double = Math.Pow(10, CDbl(en.Tag) / 10) * 0.001
                            .SubItems.Add(powerW.ToString("0.00000e0"))
                        End If
                    End With
                Next
                lblCount.Text = lblCount.Tag.ToString & lv.Items.Count.ToString
                If blnShowMostRecent Then lv.EnsureVisible(lv.Items.Count - 1)
                updateDataBuffer.Clear()
                lv.ResumeLayout()
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Runs on a pool thread every UPDATE_INTERVAL; an empty buffer skips the cross-thread call
    ''' entirely.
    ''' </summary>
    Private Sub updateTmr_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles updateTmr.Elapsed
        If updateDataBuffer.Count > 0 Then
            AddNewestUpdates()
        End If
    End Sub

#End Region

#Region " Context Menu Handlers "
    ''' <summary>
    ''' Clears the current selection and selects the row with the highest dBm, within a multi-row
    ''' selection or else over all rows, scrolling it into view. With ties, the first such row wins
    ''' because only a strictly greater value replaces it.
    ''' </summary>
    Private Sub FindMaximumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSelectMaximum.Click
        Dim maxPower As Double = -10000
        Dim maxLvi As ListViewItem = Nothing
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each lvi As ListViewItem In lv.SelectedItems
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) > maxPower Then
                            maxPower = CType(lvi.Tag.ToString, Double)
                            maxLvi = lvi
                        End If
                    End If
                Next
            Else
                For Each lvi As ListViewItem In lv.Items
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) > maxPower Then
                            maxPower = CType(lvi.Tag.ToString, Double)
                            maxLvi = lvi
                        End If
                    End If
                Next
            End If
            lv.SelectedItems.Clear()
            If Not IsNothing(maxLvi) Then
                maxLvi.Selected = True
                maxLvi.EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the maximum search with the comparison reversed; with ties, the first lowest row is
    ''' the one selected.
    ''' </summary>
    Private Sub FindMinimumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSelectMinimum.Click
        Dim minPower As Double = 1000000
        Dim minLvi As ListViewItem = Nothing
        If lv.Items.Count > 0 Then
            If lv.SelectedItems.Count > 1 Then
                For Each lvi As ListViewItem In lv.SelectedItems
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) < minPower Then
                            minPower = CType(lvi.Tag.ToString, Double)
                            minLvi = lvi
                        End If
                    End If
                Next
            Else
                For Each lvi As ListViewItem In lv.Items
                    If IsNumeric(lvi.Tag.ToString) Then
                        If CType(lvi.Tag.ToString, Double) < minPower Then
                            minPower = CType(lvi.Tag.ToString, Double)
                            minLvi = lvi
                        End If
                    End If
                Next
            End If
            lv.SelectedItems.Clear()
            If Not IsNothing(minLvi) Then
                minLvi.Selected = True
                minLvi.EnsureVisible()
            End If
        End If
    End Sub
#End Region

#Region " Listview ColumnHeader Resizing "
    ''' <summary>
    ''' The first call sets fixed starting widths totalling 397 pixels. Later calls keep each
    ''' column's share of the total and scale it to the client width minus 5: with a 502 pixel
    ''' client, column 0's share 60/397 of 497 becomes 75. The static locals belong to this form, so
    ''' a replacement list view gets its cloned widths rescaled. The second flag is True while
    ''' widths are being set, so column changes do not re-enter the routine.
    ''' </summary>
    Private Sub lv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.Resize
        Static blnSetAutoSize As Boolean = True
        Static NotInLVResizeRoutine As Boolean = False
        Dim tWidth As Double
        Dim dSum As Double = 0
        Dim rectCI As Drawing.Rectangle = lv.ClientRectangle
        tWidth = rectCI.Width - 5
        If Not NotInLVResizeRoutine Then
            NotInLVResizeRoutine = True 'Set the flag to indicate the size routine is happening
            If blnSetAutoSize Then
                lv.Columns(0).Width = 60
                lv.Columns(1).Width = 67
                lv.Columns(2).Width = 85
                lv.Columns(3).Width = 90
                lv.Columns(4).Width = 95
                blnSetAutoSize = False
            Else
                For Each ch As ColumnHeader In lv.Columns
                    dSum += ch.Width
                Next
                Dim t() As Double = New Double(lv.Columns.Count - 1) {}
                For cntr As Int32 = 0 To lv.Columns.Count - 1
                    t(cntr) = lv.Columns(cntr).Width / dSum
                Next
                For cntr As Int32 = 0 To lv.Columns.Count - 1
                    lv.Columns(cntr).Width = CType(t(cntr) * tWidth, Int32)
                Next
            End If
            NotInLVResizeRoutine = False
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Shows the selected-row count after the label's Tag prefix, and clears the label when nothing
    ''' is selected.
    ''' </summary>
    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
        If lv.SelectedItems.Count > 0 Then
            lblSelectedCount.Text = lblSelectedCount.Tag.ToString & lv.SelectedItems.Count.ToString
        Else
            lblSelectedCount.Text = Nothing
        End If
    End Sub
End Class
