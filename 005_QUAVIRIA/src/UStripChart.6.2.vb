' Loads saved strip chart data into the control, either from text already in memory (OpenWithData)
' or from a file the user picks from the Open menu, and turns each block of tab-separated X/Y
' lines into a CTrace. Both paths pause scrolling and clear existing traces first. They then check
' the header for the expected file type and read a serial-number line and a start-time line.
' Colours and marker styles are picked by the trace's position in _traces, and the trace is
' appended once it holds at least two points. While points are added, the graph's start and width
' and the udLeftN/udWidthN controls follow the data according to _fixStart and _fixWidth.
Imports System.Threading
Imports ComponentModel = System.ComponentModel

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The TypeConverter attribute makes CENUMMarkerType handle converting these values to and from
    ''' text, for example when a marker style property is shown in a property grid.
    ''' </summary>
    <ComponentModel.TypeConverter(GetType(CENUMMarkerType))>
    Public Enum MARKER_STYLE
        X_MKR = 0
        OPEN_RECT = 1
        FILLED_RECT = 2
    End Enum

    ''' <summary>
    ''' The values are used directly as cboScrolling.SelectedIndex, so the combo's item order must
    ''' match: item 0 auto-scrolls and item 1 pauses.
    ''' </summary>
    Friend Enum SCROLLING_CMDS
        CMD_AUTO_SCROLLING = 0
        CMD_PAUSED = 1
    End Enum

    Public Delegate Sub SetText(ByVal s As String)

    Friend Sub OpenWithData(strData As String)
        ' Scrolling is paused before ClearTraceData so the chart does not advance while the old
        ' traces are dropped and the new one is built.
        cboScrolling.SelectedIndex = SCROLLING_CMDS.CMD_PAUSED
        Call ClearTraceData()
        Dim LinesOfData() As String
        LinesOfData = strData.Split(vbCrLf)
        ' fileMin and fileMax only record the X range seen during parsing; nothing below reads
        ' them.
        Dim fileMin As Single = 100000000   'lowest X data parsed
        Dim fileMax As Single = -100000000  'highest x data parsed
        Dim v As String = LinesOfData(0)
        Dim ln As String = ""
        'Check the File Type name
        Dim fileFormatOK As Boolean = False
        Dim bFileCorrupt As Boolean = False
        Dim cnt As Integer = 0
        Dim bDataListComplete As Boolean = False
        Dim strSN As String = Nothing

        ' Both the type name and the version must appear on the first line. Otherwise the hosting
        ' form is closed and nothing is loaded, so callers must not rely on the form still
        ' existing after a rejected header.
        If v.Contains(Me.FILE_TYPE_NAME_1) And v.Contains(Me.FILE_TYPE_VERSION_1) Then
            fileFormatOK = True
        Else
            MessageBox.Show("File type or file version error.", "Open Strip Chart File", MessageBoxButtons.OK)
            Me.ParentForm.Close()
            Return
        End If
        'Also check the file timestamps and other data in the future. 
        If IsNothing(Me._traces) Then ReDim Me._traces(-1)

        'line[1] has the serial number, when available
        ln = LinesOfData(1)
        ' The serial number is taken only when the line splits into exactly two parts on ':'. A
        ' trimmed value of six characters is rewritten, and any other length is kept as it is.
        If ln.Contains("SN:") Then
            Dim colonSplit() As String = ln.Split(":")      'Expect Data 1<tab>2010-02-12 or similar
            If colonSplit.GetUpperBound(0) = 1 Then
                strSN = colonSplit(1).Trim
                If strSN.Trim.Length = 6 Then
                    ' Substring(3, 3) keeps characters 3 to 5, so a value of "ABC123" becomes
                    ' "FIL123".
                    strSN = "FIL" & strSN.Substring(3, 3)      'Keep the last three characters. Expect "FILxxx"
                Else
                    'This can happen where dataFILE001 is used - which is the old default filename
                End If
            Else
                'Unliely case where SN: occurs in some other part
            End If
        End If

        'line[2] has the start time, when available
        ln = LinesOfData(2)
        ' Any line containing a colon is taken as the start time and shown as is; without a colon,
        ' the label keeps its previous text.
        If ln.Contains(":") Then
            lblStartTime.Text = ln.Trim
        Else
            'This occurs in older data of FIS file format. Detect here 
        End If
        ' _source gets a fresh placeholder object, which gives each loaded trace its own distinct
        ' source identity.
        Dim trace As New CTrace()
        trace._SN = strSN
        trace._source = New System.Object

        ' The style set depends on how many traces already exist, from 0 to 3. With four or more,
        ' no case matches and the trace keeps the CTrace defaults: green solid line with black X
        ' markers.
        Select Case Me._traces.GetUpperBound(0) + 1                                         'Select traces in order that frmMain dropdowns assume
            Case 0
                With trace
                    ._markerColor = Me._markerColor1
                    ._markerStyle = Me._markerStyle1
                    ._markerVisible = True
                    ._traceColor = Me._traceColor1
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With
            Case 1
                With trace
                    ._markerColor = Me._markerColor2
                    ._markerStyle = Me._markerStyle2
                    ._markerVisible = True
                    ._traceColor = Me._traceColor2
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With
            Case 2
                With trace
                    ._markerColor = Me._markerColor3
                    ._markerStyle = Me._markerStyle3
                    ._markerVisible = True
                    ._traceColor = Me._traceColor3
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With
            Case 3
                With trace
                    ._markerColor = Me._markerColor4
                    ._markerStyle = Me._markerStyle4
                    ._markerVisible = True
                    ._traceColor = Me._traceColor4
                    ._traceStyle = TRACE_STYLE.SOLID
                    ._traceVisible = True
                End With
        End Select


        ' Each data line must split into exactly three tab-separated fields. Field 0 is ignored,
        ' field 1 is X and field 2 is Y; for example "7<tab>0.5<tab>2.25" gives the point (0.5,
        ' 2.25).
        For idx As Integer = 3 To LinesOfData.GetUpperBound(0)
            ln = LinesOfData(idx)
            If Not IsNothing(ln) Then
                Dim d() As String = ln.Split(vbTab)
                If d.GetUpperBound(0) = 2 Then
                    If IsNumeric(d(1)) And IsNumeric(d(2)) Then
                        'Add this point to the trace data. 
                        'If this is the frequency field, then create a new chart and point

                        Dim x As Single = d(1)
                        ' The implicit String-to-Single conversion and IsNumeric both follow the
                        ' current culture, so a decimal separator that differs from the file's can
                        ' reject or misread values.
                        Dim y As Single = d(2)
                        trace.AddPointFromFile(x, y)
                        'Confirm the next x is bigger than the current. to ensure complete data
                        If x < fileMin Then fileMin = x
                        If x > fileMax Then fileMax = x
                        ' A span needs two points, so the graph dimensions are only touched from
                        ' the second point onward.
                        If trace._trace.Length > 1 Then
                            ' With neither start nor width fixed, the view covers the whole trace
                            ' so far: points at X 10, 15 and 40 give X = 10 and Width = 30.
                            If (Not Me._fixStart) And (Not Me._fixWidth) Then
                                'Changing the width dimension
                                Me._changingGraphDimensions = True
                                ' _changingGraphDimensions stays True only while the up-down
                                ' controls are written from the data, and it is reset to False
                                ' straight after.
                                Me._graphDimensions.X = trace._trace(0).X
                                Me._graphDimensions.Width = trace._trace(trace._trace.GetUpperBound(0)).X - trace._trace(0).X
                                Me.udLeftN.Value = Me._graphDimensions.Left
                                Me.udWidthN.Value = Me._graphDimensions.Width
                                Me._changingGraphDimensions = False

                            ElseIf (Not Me._fixStart) And (Me._fixWidth) Then
                                'Only the start dimension can change
                                'Calculate the width of the trace
                                Me._changingGraphDimensions = True
                                ' With only the width fixed, the view is anchored on the newest
                                ' point: a last X of 40 and a width of 25 give a start of 15.
                                Me._graphFixedWidth = Me.udWidthN.Value
                                Me._graphDimensions.X = trace._trace(trace._trace.GetUpperBound(0)).X - Me._graphFixedWidth
                                Me._graphDimensions.Width = Me._graphFixedWidth
                                Me.udLeftN.Value = Me._graphDimensions.Left
                                Me._changingGraphDimensions = False

                            ElseIf (Me._fixStart) And (Not Me._fixWidth) Then
                                'Only the width dimension can change
                                Me._changingGraphDimensions = True
                                ' With only the start fixed, the start comes from udLeftN and the
                                ' width is the data's span. With udLeftN at 5 and points from 10
                                ' to 40, the result is X = 5 and Width = 30.
                                Me._graphFixedStart = Me.udLeftN.Value
                                Me._graphDimensions.X = Me._graphFixedStart
                                Me._graphDimensions.Width = trace._trace(trace._trace.GetUpperBound(0)).X - trace._trace(0).X
                                Me.udWidthN.Value = Me._graphDimensions.Width
                                Me._changingGraphDimensions = False

                            ElseIf (Me._fixStart) And (Me._fixWidth) Then
                                'Neither should change (yet)
                                Me._changingGraphDimensions = True
                                ' With both fixed, the current up-down values are copied into the
                                ' fixed fields and the view is not moved by the data.
                                Me._graphFixedWidth = Me.udWidthN.Value
                                Me._graphFixedStart = Me.udLeftN.Value
                                Me._graphDimensions.X = Me._graphFixedStart
                                Me._graphDimensions.Width = Me._graphFixedWidth
                                Me._changingGraphDimensions = False
                            Else

                            End If

                        End If

                    End If
                Else
                    ' The first line that does not split into three fields ends parsing for the
                    ' whole text. Lines with three fields but non-numeric values are skipped
                    ' instead.
                    Exit For
                End If
            End If
            ' DoEvents keeps the UI responsive on large files, but it also lets other events run
            ' in the middle of parsing.
            Application.DoEvents()
        Next
        'If this trace has 1 or more X data, add it to self.traces collection. 
        If Not IsNothing(trace._trace) AndAlso trace._trace.GetUpperBound(0) > 0 Then
            ' Only traces with at least two points are stored (upper bound greater than 0). A
            ' single-point trace is dropped and _traceAvailable is left as it was.
            If IsNothing(Me._traces) Then
                ReDim Me._traces(0)
                Me._traces(0) = trace
                Me._traceAvailable = True
            Else
                If Me._traces.GetUpperBound(0) < 0 Then
                    ReDim Me._traces(0)
                    Me._traces(0) = trace
                    Me._traceAvailable = True
                Else
                    ' ReDim Preserve to the current Length adds one slot at the end: with two
                    ' traces, the array grows to indices 0 to 2 and the new trace goes at 2.
                    ReDim Preserve Me._traces(Me._traces.Length)
                    Me._traces(Me._traces.GetUpperBound(0)) = trace
                    Me._traceAvailable = True
                End If
            End If
        End If
        ' frmMain here is the default form instance, so the parent form becomes an MDI child of it
        ' before being shown.
        Me.ParentForm.MdiParent = frmMain
        Me.ParentForm.Show()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads up to four traces from a chosen file. After the header, each block is an optional run
    ''' of blank lines, a serial-number line, a start-time line and then tab-separated data lines.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim bOK As Boolean = False
        If IsNothing(Me._traces) Then ReDim Me._traces(-1)
        ' An empty _traces array loads without asking; otherwise the user must confirm that
        ' current data will be lost.
        If Me._traces.Count = 0 Then bOK = True
        If bOK = False Then
            bOK = MessageBox.Show("Loading new data will cause current strip chart data to be lost. Continue?", "Open Strip Chart File", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes
        End If
        If bOK Then
            'remove 'bad' symbols from the collection. coulld leave them at the end of list when data changing to avoid graph settings.. 
            CType(Me.Parent, frmStripChart).RemoveAllSources()
            cboScrolling.SelectedIndex = SCROLLING_CMDS.CMD_PAUSED
            Call ClearTraceData()
            ' Sources are removed and traces cleared before the dialog opens, so cancelling it
            ' still leaves the chart empty.
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                'Read the first line, check the file type name
                Dim sb As New System.Text.StringBuilder
                Dim fileMin As Single = 100000000   'lowest X data parsed
                Dim fileMax As Single = -100000000  'highest x data parsed

                If FileIO.FileSystem.FileExists(Me.OpenFileDialog1.FileName) Then
                    Try
                        ' The Using block disposes the reader on every exit, including the Exit
                        ' Sub branches and exceptions caught below.
                        Using oFile As IO.StreamReader = New IO.StreamReader(OpenFileDialog1.FileName)
                        Dim ln As String = oFile.ReadLine
                        Dim ln2 As String = Nothing
                        Dim ln3 As String = ""
                        'Check the File Type name
                        Dim fileFormatOK As Boolean = False
                        Dim bFileCorrupt As Boolean = False
                        Dim cnt As Integer = 0
                        Dim bDataListComplete As Boolean = False
                        Dim strSN As String = Nothing
                        ' The current format is accepted only when the current culture name
                        ' contains "en"; for example, "en-US" passes and "de-DE" is rejected.
                        ' Numbers are later converted with that same culture.
                        If ln.Contains(Me.FILE_TYPE_NAME_1) And ln.Contains(Me.FILE_TYPE_VERSION_1) Then
                            If System.Threading.Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                                'proceed
                                fileFormatOK = True
                            Else
                                MessageBox.Show("File type or file version or language error.", "Open Strip Chart File", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                        Else
                            'Backward compatible to PMA-12 Strip Chart 1.1, language as in col1
                            If ln.Contains("PMA-12 Strip Chart 1.1") Then
                                ' For the legacy 1.1 header, the second line must contain the
                                ' current culture name, such as "en-GB", so the file and the
                                ' reader share number formatting.
                                ln2 = oFile.ReadLine
                                If ln2.Contains(System.Threading.Thread.CurrentThread.CurrentCulture.Name) Then
                                    'proceed
                                    fileFormatOK = True
                                Else
                                    MessageBox.Show("File type or file version or language error.", "Open Strip Chart File", MessageBoxButtons.OK)
                                    Exit Sub
                                End If
                            Else
                                MessageBox.Show("File type or file version or language error.", "Open Strip Chart File", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                        End If
                        If fileFormatOK Then
                            'Also check the file timestamps and other data in the future. 

                            If IsNothing(Me._traces) Then ReDim Me._traces(-1)

                            ' At most four blocks are read (upper bounds -1 to 2 continue),
                            ' matching the four style sets below. Any further blocks in the file
                            ' are ignored.
                            While (Me._traces.GetUpperBound(0) < 3) And (Not oFile.EndOfStream)

                                bDataListComplete = False
                                ln3 = Nothing
                                ' In VB an empty string compares equal to Nothing, so
                                ' whitespace-only lines are set to Nothing and skipped until a
                                ' non-blank line or end of file.
                                While (ln3 = Nothing) And (Not oFile.EndOfStream)
                                    ln3 = oFile.ReadLine
                                    If ln3.Trim.Length = 0 Then ln3 = Nothing
                                End While
                                ' A file ending in blank lines stops block reading here without
                                ' creating an empty trace.
                                If ln3 = Nothing Then
                                    Exit While
                                End If
                                'line[1] has the serial number, when available
                                If ln3.Contains("SN:") Then
                                    ' The same serial-number rule as in OpenWithData applies.
                                    ' strSN is not reset between blocks, so a block without an
                                    ' "SN:" line inherits the previous block's value.
                                    Dim colonSplit() As String = ln3.Split(":")      'Expect Data 1<tab>2010-02-12 or similar
                                    If colonSplit.GetUpperBound(0) = 1 Then
                                        strSN = colonSplit(1).Trim
                                        If strSN.Trim.Length = 6 Then
                                            strSN = "FIL" & strSN.Substring(3, 3)      'Keep the last three characters. Expect "FILxxx"
                                        Else
                                            'This can happen where dataFILE001 is used - which is the old default filename
                                        End If
                                    Else
                                        'Unliely case where SN: occurs in some other part
                                    End If
                                End If

                                'line[2] has the start time, when available
                                ln3 = oFile.ReadLine
                                ' ReadLine returns Nothing at end of file, so a block with a
                                ' serial line but no start-time line ends reading.
                                If IsNothing(ln3) Then
                                    Exit While
                                End If
                                If ln3.Contains(":") Then
                                    lblStartTime.Text = ln3.Trim
                                Else
                                    'This occurs in older data of FIS file format. Detect here 
                                End If

                                Dim trace As New CTrace
                                trace._SN = strSN
                                trace._source = New System.Object

                                ' The style is chosen by how many traces have already been stored,
                                ' so a block dropped for having too few points does not use up a
                                ' style slot.
                                Select Case Me._traces.GetUpperBound(0) + 1                                         'Select traces in order that frmMain dropdowns assume
                                    Case 0
                                        With trace
                                            ._markerColor = Me._markerColor1
                                            ._markerStyle = Me._markerStyle1
                                            ._markerVisible = True
                                            ._traceColor = Me._traceColor1
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                    Case 1
                                        With trace
                                            ._markerColor = Me._markerColor2
                                            ._markerStyle = Me._markerStyle2
                                            ._markerVisible = True
                                            ._traceColor = Me._traceColor2
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                    Case 2
                                        With trace
                                            ._markerColor = Me._markerColor3
                                            ._markerStyle = Me._markerStyle3
                                            ._markerVisible = True
                                            ._traceColor = Me._traceColor3
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                    Case 3
                                        With trace
                                            ._markerColor = Me._markerColor4
                                            ._markerStyle = Me._markerStyle4
                                            ._markerVisible = True
                                            ._traceColor = Me._traceColor4
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                End Select


                                ' The line that ends a block is read and discarded. Blocks are
                                ' therefore expected to be separated by a line that is not three
                                ' tab-separated fields, such as a blank line, before the next
                                ' serial-number line.
                                Do
                                    ln3 = oFile.ReadLine
                                    If Not IsNothing(ln3) Then
                                        Dim d() As String = ln3.Split(vbTab)
                                        If d.GetUpperBound(0) = 2 Then
                                            If IsNumeric(d(1)) And IsNumeric(d(2)) Then
                                                'Add this point to the trace data. 
                                                'If this is the frequency field, then create a new chart and point

                                                Dim x As Single = d(1)
                                                Dim y As Single = d(2)
                                                trace.AddPointFromFile(x, y)
                                                'Confirm the next x is bigger than the current. to ensure complete data
                                                If x < fileMin Then fileMin = x
                                                If x > fileMax Then fileMax = x
                                                If trace._trace.Length > 1 Then
                                                    If (Not Me._fixStart) And (Not Me._fixWidth) Then
                                                        'Changing the width dimension
                                                        Me._changingGraphDimensions = True
                                                        Me._graphDimensions.X = trace._trace(0).X
                                                        Me._graphDimensions.Width = trace._trace(trace._trace.GetUpperBound(0)).X - trace._trace(0).X
                                                        Me.udLeftN.Value = Me._graphDimensions.Left
                                                        Me.udWidthN.Value = Me._graphDimensions.Width
                                                        Me._changingGraphDimensions = False


                                                    ElseIf (Not Me._fixStart) And (Me._fixWidth) Then
                                                        'Only the start dimension can change
                                                        'Calculate the width of the trace
                                                        Me._changingGraphDimensions = True
                                                        Me._graphFixedWidth = Me.udWidthN.Value
                                                        Me._graphDimensions.X = trace._trace(trace._trace.GetUpperBound(0)).X - Me._graphFixedWidth
                                                        Me._graphDimensions.Width = Me._graphFixedWidth
                                                        Me.udLeftN.Value = Me._graphDimensions.Left
                                                        Me._changingGraphDimensions = False

                                                    ElseIf (Me._fixStart) And (Not Me._fixWidth) Then
                                                        'Only the width dimension can change
                                                        Me._changingGraphDimensions = True
                                                        Me._graphFixedStart = Me.udLeftN.Value
                                                        Me._graphDimensions.X = Me._graphFixedStart
                                                        Me._graphDimensions.Width = trace._trace(trace._trace.GetUpperBound(0)).X - trace._trace(0).X
                                                        Me.udWidthN.Value = Me._graphDimensions.Width
                                                        Me._changingGraphDimensions = False

                                                    ElseIf (Me._fixStart) And (Me._fixWidth) Then
                                                        'Neither should change (yet)
                                                        Me._changingGraphDimensions = True
                                                        Me._graphFixedWidth = Me.udWidthN.Value
                                                        Me._graphFixedStart = Me.udLeftN.Value
                                                        Me._graphDimensions.X = Me._graphFixedStart
                                                        Me._graphDimensions.Width = Me._graphFixedWidth
                                                        Me._changingGraphDimensions = False
                                                    Else

                                                    End If

                                                End If
                                            End If
                                        Else
                                            ' Any line not splitting into three fields, blank
                                            ' lines included, ends this block. Unlike in
                                            ' OpenWithData, only the current block ends here, not
                                            ' the whole file.
                                            bDataListComplete = True
                                        End If
                                    End If
                                    Application.DoEvents()
                                Loop While (bDataListComplete = False) And (Not oFile.EndOfStream)
                                ' After each block, the graph start and udLeftN are reset to 0.
                                ' Unlike the updates inside the loop, this write is not bracketed
                                ' by _changingGraphDimensions.
                                Me._graphDimensions.X = 0

                                'clear successive data values for this item
                                Me.udLeftN.Value = 0


                                'If this trace has 1 or more X data, add it to self.traces collection. 
                                If Not IsNothing(trace._trace) AndAlso trace._trace.GetUpperBound(0) > 0 Then
                                    ' The same two-point minimum as in OpenWithData applies before
                                    ' a block's trace is appended.
                                    If IsNothing(Me._traces) Then
                                        ReDim Me._traces(0)
                                        Me._traces(0) = trace
                                        Me._traceAvailable = True
                                    Else
                                        If Me._traces.GetUpperBound(0) < 0 Then
                                            ReDim Me._traces(0)
                                            Me._traces(0) = trace
                                            Me._traceAvailable = True
                                        Else
                                            ' Growing by one keeps earlier traces in place, so a
                                            ' trace's index matches the style slot chosen for it
                                            ' above.
                                            ReDim Preserve Me._traces(Me._traces.Length)
                                            Me._traces(Me._traces.GetUpperBound(0)) = trace
                                            Me._traceAvailable = True
                                        End If
                                    End If
                                End If
                            End While
                        Else

                        End If
                        End Using
                    Catch ex As Exception
                        ' Any read or conversion failure is reported, and traces already appended
                        ' before the error stay in _traces.
                        MessageBox.Show("Unable to open strip chart file: " & vbCrLf & vbCrLf & ex.Message, "Open Strip Chart File", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    End Try
                End If



            End If
        End If

        ' Refresh runs on every path that reaches the end, including a declined prompt or a
        ' cancelled dialog, but not on the Exit Sub paths above.
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' The signature matches a System.Timers.Timer Elapsed handler.
    ''' </summary>
    Private Delegate Sub gpDel(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)


    ''' <summary>
    ''' Hovering gives the picture box input focus, so keyboard and mouse-wheel input go to the
    ''' graph without a click.
    ''' </summary>
    Private Sub pbGraph_MouseHover(sender As Object, e As System.EventArgs) Handles pbGraph.MouseHover
        pbGraph.Focus()
    End Sub

    ''' <summary>
    ''' The cast requires the hosting form to be a frmStripChart; any other host throws an
    ''' InvalidCastException here.
    ''' </summary>
    Private Sub SaveImageToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SaveImageToolStripMenuItem.Click
        CType(Me.ParentForm, frmStripChart).SaveImage()
    End Sub
End Class

''' <summary>
''' Holds one trace's points together with its line and marker display settings. The property
''' defaults apply to any trace whose settings are not assigned when it is created.
''' </summary>
Public Class CTrace
    ''' <summary>
    ''' _sw is not set or read in this code.
    ''' </summary>
    Public _sw As Stopwatch
    Public _source As Object
    Public _SN As String
    ''' <summary>
    ''' _trace is filled through AddPointFromFile. Code in this document reads index 0 as the first
    ''' point and the upper bound as the newest one when sizing the graph.
    ''' </summary>
    Public _trace() As PointF
    ''' <summary>
    ''' The defaults are a solid green line with visible black X markers; OpenWithData leaves a
    ''' fifth or later trace with exactly these.
    ''' </summary>
    Public Property _traceStyle As TRACE_STYLE = TRACE_STYLE.SOLID
    Public Property _traceColor As Color = Color.Green
    Public Property _traceVisible As Boolean = True
    Public Property _markerStyle As UStripChart.MARKER_STYLE = UStripChart.MARKER_STYLE.X_MKR
    Public Property _markerColor As Color = Color.Black
    Public Property _markerVisible As Boolean = True
End Class
