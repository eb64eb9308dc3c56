''' <summary>
''' Holds a list of measurement records, parsed from comma-separated text by AddData, and lets the
''' user view, convert, copy, delete, save and export them. Each list row keeps five text columns
''' (index, date, time, value, flags), while its Tag keeps the numeric dBm value. Unit changes in
''' SetUnits and both log paths therefore work from the Tag rather than from the shown text. Copy,
''' save, log export, send-to-logger and strip-chart file export act on the selected rows, or on all
''' rows when none are selected; send-to-strip-chart always uses all rows. The strip-chart paths
''' parse the date and time columns back into Date values and use GetFraction_m and DateDiff_s to
''' give each row its seconds since the first row.
''' </summary>
Public Class frmUOPData


    Private LOG_FILE_TYPE_NAME_1 As String = "PMA-12 Log" '<== Log file types are tracked to support file formatting over version changes
    Private LOG_FILE_TYPE_VERSION_1 As String = "1.0"
    Private STRIP_CHART_FILE_TYPE_NAME_1 As String = "PMA-12 Strip Chart" '<== Strip Chart file types are tracked to support file formatting over version changes
    Private STRIP_CHART_FILE_TYPE_VERSION_1 As String = "1.0"

    Friend _modelNumber As String
    ''' <summary>
    ''' Appears in the window title, in each log row and in the strip-chart header.
    ''' </summary>
    Friend _serialNumber As String
    ''' <summary>
    ''' Chooses how column 3 is written by SetUnits; the dBm value in each row's Tag stays
    ''' unchanged, so switching units back and forth never compounds rounding.
    ''' </summary>
    Friend displayUnits As MEAS_UNITS = MEAS_UNITS.dBm
    ''' <summary>
    ''' W_ENG writes watts through EngFmt with an exponent that is a multiple of three; W_SCI uses
    ''' the scientific pattern 0.00000e0.
    ''' </summary>
    Enum MEAS_UNITS
        dBm = 0
        W_ENG = 1
        W_SCI = 2
    End Enum
    ''' <summary>
    ''' Records which pitch menu item SetFont last applied; a font picked through the font dialog
    ''' leaves it unchanged.
    ''' </summary>
    Friend _displayFont As DISPLAY_FONT = DISPLAY_FONT.FIXED_PITCH
    Enum DISPLAY_FONT
        FIXED_PITCH = 0
        VARIABLE_PITCH = 1
    End Enum

    Dim _initLocation As Point
    ''' <summary>
    ''' Stores the position that the Shown handler applies, so it must be set before the form is
    ''' shown; the Object value is converted to Point on assignment.
    ''' </summary>
    Friend WriteOnly Property InitialLocation() As Object
        Set(ByVal value As Object)
            _initLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Handed to frmMain as its property page object whenever this form is activated.
    ''' </summary>
    Friend UOPPropertyPageObject As New CUOPControl(Me)

    ''' <summary>
    ''' Read once from the current culture so the GetFraction functions search for the same
    ''' separator that Double.ToString writes.
    ''' </summary>
    Private decimalPoint As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Parses newline-separated records of at least five comma fields: index, date as
    ''' month/day/year, time as hours:minutes:seconds, value and flags. Blank lines and lines with
    ''' fewer than five fields are skipped without error. Because rcd is declared once outside the
    ''' loop, a line whose date or time lacks three parts keeps those fields from the previous
    ''' record.
    ''' </summary>
    Friend Sub AddData(ByVal buf As String)
        Dim rcd As frmUOPRetrievalSetup.UOPRecord
        Dim valueStringArr() As String = buf.Split(Chr(10))

        For i = LBound(valueStringArr) To UBound(valueStringArr)
            If valueStringArr(i).Trim.Length > 0 Then
                Dim parsedRcd() As String = valueStringArr(i).Split(",")
                If parsedRcd.GetUpperBound(0) >= 4 Then
                    Dim dateStringArr() As String = parsedRcd(1).Split("/")
                    Dim timeStringArr() As String = parsedRcd(2).Split(":")
                    ' The trimmed index text becomes the numeric Index; the seven-digit zero
                    ' padding is produced when the list item text is formed below, so 42 shows as
                    ' 0000042.
                    rcd.Index = parsedRcd(0).Trim.PadLeft("0000000")
                    If dateStringArr.GetUpperBound(0) >= 2 Then
                        ' Non-numeric date or time parts become 0 rather than raising an error.
                        rcd.Date.YYYY = If(IsNumeric(dateStringArr(2)), CLng(dateStringArr(2)), 0)
                        rcd.Date.MM = If(IsNumeric(dateStringArr(0)), CLng(dateStringArr(0)), 0)
                        rcd.Date.DD = If(IsNumeric(dateStringArr(1)), CLng(dateStringArr(1)), 0)
                    End If
                    If timeStringArr.GetUpperBound(0) >= 2 Then
                        rcd.Time.HH = If(IsNumeric(timeStringArr(0)), CLng(timeStringArr(0)), 0)
                        rcd.Time.MM = If(IsNumeric(timeStringArr(1)), CLng(timeStringArr(1)), 0)
                        ' Seconds keep their fraction rounded to three places, so 56.7894 is
                        ' stored as 56.789.
                        rcd.Time.SS = If(IsNumeric(timeStringArr(2)), CSng(timeStringArr(2)).ToString("F3"), "0")
                    End If

                    '# Only take "-INF" and "INF" into consideration.
                    If parsedRcd(3).ToUpper.Contains("-INF") Then
                        ' Tested before the plain INF check below, because that check would also
                        ' match this text and give positive infinity.
                        rcd.MeasuredValue = Double.NegativeInfinity
                    ElseIf parsedRcd(3).ToUpper.Contains("+INF") Then
                        rcd.MeasuredValue = Double.PositiveInfinity
                    ElseIf parsedRcd(3).ToUpper.Contains("INF") Then
                        ' A bare INF with no sign is taken as positive infinity.
                        rcd.MeasuredValue = Double.PositiveInfinity
                    Else
                        ' Any other text is converted to a number here, so a non-numeric value
                        ' raises a conversion error, leaving the rows added by earlier lines in
                        ' place.
                        rcd.MeasuredValue = parsedRcd(3).Trim
                    End If
                    rcd.Flags = parsedRcd(4).Trim

                    ' The padded index is both the first column and the text that the ascending
                    ' sort set in Shown compares, so the padding keeps text order equal to numeric
                    ' order.
                    Dim newItem As ListViewItem = lv.Items.Add(rcd.Index.ToString("0000000"))

                    With newItem.SubItems
                        .Add(rcd.Date.MM.ToString & "/" & rcd.Date.DD.ToString & "/" & rcd.Date.YYYY.ToString)
                        .Add(rcd.Time.HH.ToString("00") & ":" & rcd.Time.MM.ToString("00") & ":" & rcd.Time.SS.ToString("00.000"))
                        ' The Tag keeps the unrounded dBm value that SetUnits and the log exports
                        ' read back.
                        newItem.Tag = rcd.MeasuredValue
                        '# Only take "-INF" and "INF" into consideration.
                        If Not (Double.IsInfinity(rcd.MeasuredValue)) Then
                            ' Finite values show three decimals, so -12.34567 becomes -12.346;
                            ' infinities use the default Double text.
                            .Add(rcd.MeasuredValue.ToString("F3"))
                        Else
                            .Add(rcd.MeasuredValue.ToString)
                        End If
                        .Add(rcd.Flags)
                    End With
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Each time this window gains focus it becomes the object frmMain shows in its property page,
    ''' under this window's title.
    ''' </summary>
    Private Sub frmUOPData_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        frmMain.PropertyPageObject = UOPPropertyPageObject
        frmMain.PropertyPageObjectName(Me.Text)
    End Sub

    ''' <summary>
    ''' Ctrl+C and Delete reuse the button handlers through PerformClick, so the keyboard and the
    ''' buttons share one code path.
    ''' </summary>
    Private Sub frmUOPData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control = True Then
            If e.KeyCode = Keys.C Then
                cmdCopy.PerformClick()
            ElseIf e.KeyCode = Keys.A Then
            End If
        Else
            If e.KeyCode = Keys.Delete Then
                cmdDelete.PerformClick()
            End If
        End If
    End Sub

    Private Sub frmUOPData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Location = _initLocation
        ' The title joins the form's Tag, a number from frmMain.NextDummyId and the serial number.
        Me.Text = Me.Tag.ToString & " [" & frmMain.NextDummyId & "]: " & _serialNumber
        lv.Sorting = SortOrder.Ascending

    End Sub

    ''' <summary>
    ''' Copies the displayed text of the five columns, so the value column reflects the current
    ''' units; each line ends with a trailing tab before the line break.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click, CopyToolStripMenuItem.Click
        Dim h As Int32
        Dim sb As New Text.StringBuilder
        Dim lvi As ListViewItem
        sb.Clear()
        If lv.SelectedItems.Count <= 0 Then
            'If none are selected, copy all.
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to copy", "Copy UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            For h = 0 To lv.Items.Count - 1
                lvi = lv.Items.Item(h)
                sb.AppendLine(lvi.SubItems(0).Text & vbTab & lvi.SubItems(1).Text & vbTab & lvi.SubItems(2).Text & vbTab & lvi.SubItems(3).Text & vbTab & lvi.SubItems(4).Text & vbTab)
            Next
        Else
            'If there are some selected, copy them.
            Dim tmpLVI As ListViewItem
            For Each tmpLVI In lv.SelectedItems
                sb.AppendLine(tmpLVI.SubItems(0).Text & vbTab & tmpLVI.SubItems(1).Text & vbTab & tmpLVI.SubItems(2).Text & vbTab & tmpLVI.SubItems(3).Text & vbTab & tmpLVI.SubItems(4).Text & vbTab)
            Next
        End If

        ' An empty list exits earlier, so the clipboard is only cleared when there is text to put
        ' in it.
        Clipboard.Clear()
        Clipboard.SetText(sb.ToString)
    End Sub

    ''' <summary>
    ''' Removes only selected rows; with no selection nothing changes, unlike copy and save, which
    ''' fall back to every row.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, DeleteToolStripMenuItem.Click
        If lv.SelectedItems.Count > 0 Then
            Dim lvi As ListViewItem
            For Each lvi In lv.SelectedItems
                lv.Items.Remove(lvi)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Selects the first row, then sends Ctrl+Shift+End to extend the selection to the last row;
    ''' the list takes focus first so the keys reach it.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click, SelectAllToolStripMenuItem.Click
        If lv.Items.Count > 0 Then
            lv.Focus()
            lv.Items.Item(0).Selected = True
            SendKeys.Send("^+{END}")
        End If
    End Sub

    ''' <summary>
    ''' The suggested name is the dialog's Tag followed by the date and time, with slashes,
    ''' backslashes, colons and spaces turned into underscores, plus the milliseconds. The
    ''' empty-list check comes only after the user picks a file, and in that case no file is
    ''' written.
    ''' </summary>
    Private Sub cmdSaveDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDataToFile.Click, SaveToolStripMenuItem.Click
        Dim h As Int32
        Dim sb As New Text.StringBuilder

        With SaveFileDialog1
            .FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        End With
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            sb.Clear()

            If lv.SelectedItems.Count <= 0 Then
                'If none are selected, save all.
                If lv.Items.Count <= 0 Then
                    MessageBox.Show("No items to save", "Save UOPO Data", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
                Dim lvi As ListViewItem
                For h = 0 To lv.Items.Count - 1
                    lvi = lv.Items.Item(h)
                    sb.AppendLine(lvi.SubItems(0).Text & vbTab & lvi.SubItems(1).Text & vbTab & lvi.SubItems(2).Text & vbTab & lvi.SubItems(3).Text & vbTab & lvi.SubItems(4).Text & vbTab)
                Next
            Else
                'If there are some selected, save them.
                Dim tmpLVI As ListViewItem
                For Each tmpLVI In lv.SelectedItems
                    sb.AppendLine(tmpLVI.SubItems(0).Text & vbTab & tmpLVI.SubItems(1).Text & vbTab & tmpLVI.SubItems(2).Text & vbTab & tmpLVI.SubItems(3).Text & vbTab & tmpLVI.SubItems(4).Text & vbTab)
                Next
            End If

            ' False means an existing file is overwritten, not appended to.
            Dim sw As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
            Try
                sw.Write(sb.ToString)
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copy must run before delete: deleting first would leave no selection, and the copy would
    ''' then fall back to every remaining row.
    ''' </summary>
    Private Sub mnuCut(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CopyToolStripMenuItem.PerformClick()
        DeleteToolStripMenuItem.PerformClick()
        lv.Refresh()
    End Sub

    ''' <summary>
    ''' Scales a positive value into the range 1 to below 1000 in steps of 1000, counting the
    ''' exponent in threes, then formats the mantissa with res decimals. For 0.000012 the loop runs
    ''' twice (0.012, then 12), giving 12.00000e-06 with res 5; 1234567 gives 1.23457e06. NaN,
    ''' infinities, zero and negatives come back as plain ToString text.
    ''' </summary>
    Private Function EngFmt(ByVal val As Double, ByVal res As Integer) As String
        Dim exp As Integer = 0

        If Double.IsNaN(val) Then
            Return Double.NaN.ToString
        End If

        If Double.IsInfinity(val) OrElse val <= 0 Then
            Return val.ToString
        End If

        If val >= 1 Then
            While val >= 1000
                val = val / 1000
                exp += 3
            End While
        Else
            While val < 1
                val = val * 1000
                exp -= 3
            End While
        End If

        Return val.ToString("F" & res.ToString) & "e" & exp.ToString("00")
    End Function

    ''' <summary>
    ''' The clicked menu item is found by comparing hash codes, and the three items are checked like
    ''' radio buttons. Picking the unit already in use exits early without redrawing.
    ''' </summary>
    Private Sub SetUnits(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBmToolStripMenuItem.Click, WToolStripMenuItem_Eng.Click, WToolStripMenuItem_Sci.Click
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

        ' Each conversion starts from the dBm value in the Tag, never from the current text.
        If displayUnits = MEAS_UNITS.dBm Then
            lv.Columns(3).Text = "Value (dBm)"
            For Each lvi As ListViewItem In lv.Items
                lvi.SubItems(3).Text = CDbl(lvi.Tag).ToString("F3")
            Next
        ElseIf displayUnits = MEAS_UNITS.W_ENG Then
            lv.Columns(3).Text = "Value (W)"
            Dim ltmp As ListViewItem
            For Each ltmp In lv.Items
                ' dBm to watts is 10^(dBm/10) milliwatts times 0.001. For 0 dBm this is 0.001 W,
                ' which EngFmt writes as 1.00000e-03; -Infinity dBm becomes 0 W, which EngFmt
                ' returns as 0.
                Dim w As Double = 10 ^ (CDbl(ltmp.Tag) / 10) * 0.001
                ltmp.SubItems(3).Text = EngFmt(w, 5)
            Next
        ElseIf displayUnits = MEAS_UNITS.W_SCI Then
            lv.Columns(3).Text = "Value (W)"
            For Each lvi As ListViewItem In lv.Items
                Dim WatTmp As Double = 10 ^ (CDbl(lvi.Tag) / 10) * 0.001
                ' The same 0.001 W appears here as 1.00000e-3, since this pattern does not pad the
                ' exponent.
                lvi.SubItems(3).Text = WatTmp.ToString("0.00000e0")
            Next
        End If
        lv.Refresh()
        ' Assumes the form is an MDI child of frmMain; the property grid is refreshed so it shows
        ' the new setting.
        CType(MdiParent, frmMain).pg.Refresh()

    End Sub

    ''' <summary>
    ''' Any sender other than the fixed-pitch item is treated as the variable-pitch choice.
    ''' </summary>
    Private Sub SetFont(ByVal sender As Object, ByVal e As System.EventArgs) Handles VariablePitchToolStripMenuItem.Click, FixedPitchToolStripMenuItem.Click
        If sender.GetHashCode = FixedPitchToolStripMenuItem.GetHashCode Then
            FixedPitchToolStripMenuItem.Checked = True
            VariablePitchToolStripMenuItem.Checked = False
            lv.Font = New Font("Consolas", 8.5F)
            _displayFont = DISPLAY_FONT.FIXED_PITCH
        Else
            FixedPitchToolStripMenuItem.Checked = False
            VariablePitchToolStripMenuItem.Checked = True
            lv.Font = New Font("Microsoft Sans Serif", 8.5F)
            _displayFont = DISPLAY_FONT.VARIABLE_PITCH
        End If
        CType(MdiParent, frmMain).pg.Refresh()

    End Sub

    ''' <summary>
    ''' A font chosen here is neither fixed nor variable pitch, so both menu checks are cleared
    ''' while _displayFont keeps its last value. The grid is refreshed even when the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub FontTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontTypeToolStripMenuItem.Click
        FixedPitchToolStripMenuItem.Checked = False
        VariablePitchToolStripMenuItem.Checked = False
        If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            lv.Font = dlgFont.Font
            Me.Refresh()
        End If
        CType(MdiParent, frmMain).pg.Refresh()

    End Sub

    ''' <summary>
    ''' Writes a tab-separated log: a header line with the file type name and version, then one line
    ''' per row with index, serial number, date, time and the Tag's dBm value to three decimals,
    ''' whatever units are displayed.
    ''' </summary>
    Private Sub ExportToLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToLogFileToolStripMenuItem.Click
        Dim h As Int32
        Dim sb As New Text.StringBuilder

        With SaveFileDialog2
            .FileName = SaveFileDialog2.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        End With
        If SaveFileDialog2.ShowDialog = Windows.Forms.DialogResult.OK Then
            sb.Clear()
            sb.AppendLine(LOG_FILE_TYPE_NAME_1 & vbTab & LOG_FILE_TYPE_VERSION_1)

            If lv.SelectedItems.Count <= 0 Then
                'If none are selected, save all.
                If lv.Items.Count <= 0 Then
                    MessageBox.Show("No items to save", "Save Log Data", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
                Dim lvi As ListViewItem
                For h = 0 To lv.Items.Count - 1
                    lvi = lv.Items.Item(h)
                    sb.AppendLine(lvi.SubItems(0).Text & vbTab & _serialNumber & vbTab & lvi.SubItems(1).Text & vbTab & lvi.SubItems(2).Text & vbTab & CDbl(lvi.Tag).ToString("F3"))
                Next
            Else
                'If there are some selected, save them.
                Dim tmpLVI As ListViewItem
                For Each tmpLVI In lv.SelectedItems
                    sb.AppendLine(tmpLVI.SubItems(0).Text & vbTab & _serialNumber & vbTab & tmpLVI.SubItems(1).Text & vbTab & tmpLVI.SubItems(2).Text & vbTab & CDbl(tmpLVI.Tag).ToString("F3"))
                Next
            End If

            Dim sw As New System.IO.StreamWriter(SaveFileDialog2.FileName, False)
            Try
                sw.Write(sb.ToString)
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns d1 minus d2 in seconds, so 15,000,000 ticks give 1.5; the result is negative when d1
    ''' is earlier.
    ''' </summary>
    Public Function DateDiff_s(ByVal d1 As Date, ByVal d2 As Date) As Double
        '# 10 million ticks == 1 second
        Return (d1.Ticks - d2.Ticks) / 10000000.0
    End Function

    ''' <summary>
    ''' Takes the digits after decimalPoint in d.ToString and rounds them to three places. For
    ''' example, 7.2504 gives "0.2504", then 0.25. Text with no decimalPoint (such as "7" or "1E-05") returns
    ''' 0, and a negative d still gives a positive fraction.
    ''' </summary>
    Public Function GetFraction_m(ByVal d As Double) As Double 'To milliseconds
        '# Get the fraction of a double
        Dim dx As String = d.ToString
        Dim pos As Long = dx.IndexOf(decimalPoint)
        If pos >= 0 Then
            Dim dxx As String = "0" & dx.Substring(pos, dx.Length - pos)
            Return CInt(CDbl(dxx) * 1000.0) / 1000.0 'my milliseconds
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Works like GetFraction_m but rounds to six places: 12.3456789 gives 0.3456789, 345678.9
    ''' rounds to 345679, and the result is 0.345679.
    ''' </summary>
    Public Function GetFraction_u(ByVal d As Double) As Double 'To microseconds
        '# Get the fraction of a double
        Dim dx As String = d.ToString
        Dim pos As Long = dx.IndexOf(decimalPoint)
        If pos >= 0 Then
            Dim dxx As String = "0" & dx.Substring(pos, dx.Length - pos)
            Return CInt(CDbl(dxx) * 1000000.0) / 1000000.0 'my microseconds
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the fraction unrounded, through the same text route as GetFraction_m.
    ''' </summary>
    Public Function GetFraction(ByVal d As Double) As Double
        '# Get the fraction of a double
        Dim dx As String = d.ToString
        Dim pos As Long = dx.IndexOf(decimalPoint)
        If pos >= 0 Then
            Dim dxx As String = "0" & dx.Substring(pos, dx.Length - pos)
            Return CDbl(dxx)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds a strip-chart file with a comma-separated header, the serial number and the first
    ''' list row's time, then one tab-separated line per row: the index as a plain number, the
    ''' seconds since that first row, and the value column as currently displayed. The start is
    ''' always the list's first row, even when only later rows are selected.
    ''' </summary>
    Private Sub ExportToStripChartFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToStripChartFileToolStripMenuItem.Click
        With SaveFileDialog3
            .FileName = SaveFileDialog3.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        End With
        If SaveFileDialog3.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fn As String = SaveFileDialog3.FileName
            Dim tfn As String = "converted_file.txt"
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to save", "Save Strip Chart Data", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            ' The file is created before the text is built, and text is written only after the
            ' loop, so a row whose date or time fails to parse leaves an empty file while Finally
            ' still closes it.
            Dim sw As New System.IO.StreamWriter(fn, False)
            Try
            Dim sb As New Text.StringBuilder
            sb.AppendLine("PMA-12 Strip Chart, 1.0")
            sb.AppendLine("SN: " & _serialNumber)
            Dim lvi As ListViewItem
            lvi = lv.Items.Item(0)
            Dim d1() As String = lvi.SubItems(1).Text.Split("/")
            Dim t1() As String = lvi.SubItems(2).Text.Split(":")
            ' For a time of 12:34:56.789 the seconds are truncated to 56 and GetFraction_m gives
            ' 0.789, so the milliseconds are 789. A date part stored as 0 by AddData makes this
            ' constructor throw.
            Dim start_dt As Date = New Date(CInt(d1(2)), CInt(d1(0)), CInt(d1(1)), CInt(t1(0)), CInt(t1(1)), CInt(System.Math.Truncate(CDbl(t1(2)))), CInt(GetFraction_m(CDbl(t1(2))) * 1000))
            ' Seconds print with two decimals, so the start line reads 12:34:56.79.
            sb.AppendLine("Start: " & start_dt.Hour.ToString & ":" & start_dt.Minute.ToString & ":" & (start_dt.Second + (start_dt.Millisecond / 1000)).ToString("00.00"))
            Dim lastTime As Date = start_dt
            For Each lvi In If(lv.SelectedItems.Count > 0, CType(lv.SelectedItems, System.Collections.IEnumerable), CType(lv.Items, System.Collections.IEnumerable))
                Dim d As String = lvi.SubItems(1).Text
                Dim d2() As String = d.Split("/")
                Dim t As String = lvi.SubItems(2).Text
                Dim t2() As String = t.Split(":")
                lastTime = New Date(CInt(d2(2)), CInt(d2(0)), CInt(d2(1)), CInt(t2(0)), CInt(t2(1)), CInt(System.Math.Truncate(CDbl(t2(2)))), CInt(GetFraction_m(CDbl(t2(2))) * 1000))
                ' CLng drops the zero padding, so 0000042 is written as 42; a row 1.5 s after the
                ' start shows 1.500.
                Dim tmp As String = CLng(lvi.SubItems(0).Text) & vbTab & DateDiff_s(lastTime, start_dt).ToString("###########0.000") & vbTab & lvi.SubItems(3).Text
                sb.AppendLine(tmp)
            Next
            sw.Write(sb.ToString)
            Finally
                sw.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds the same text the log file export writes, but hands it to a new frmLogger instead of
    ''' a file.
    ''' </summary>
    Private Sub SendToNewLoggerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToNewLoggerToolStripMenuItem.Click
        Dim h As Int32
        Dim sb As New Text.StringBuilder
        Dim lvi As ListViewItem

        sb.Clear()
        sb.AppendLine(LOG_FILE_TYPE_NAME_1 & vbTab & LOG_FILE_TYPE_VERSION_1)

        If lv.SelectedItems.Count <= 0 Then
            'If none are selected, copy all.
            If lv.Items.Count <= 0 Then
                MessageBox.Show("No items to save", "Save Log Data", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            For h = 0 To lv.Items.Count - 1
                lvi = lv.Items.Item(h)
                sb.AppendLine(lvi.SubItems(0).Text & vbTab & _serialNumber & vbTab & lvi.SubItems(1).Text & vbTab & lvi.SubItems(2).Text & vbTab & CDbl(lvi.Tag).ToString("F3"))
            Next
        Else
            'If there are some selected, copy them.
            Dim tmpLVI As ListViewItem
            For Each tmpLVI In lv.SelectedItems
                sb.AppendLine(tmpLVI.SubItems(0).Text & vbTab & _serialNumber & vbTab & tmpLVI.SubItems(1).Text & vbTab & tmpLVI.SubItems(2).Text & vbTab & CDbl(tmpLVI.Tag).ToString("F3"))
            Next
        End If

        ' Passes the logger window the same text that a log file export would write. The logger
        ' splits it at CR, so the lines end in CR LF under Mono as well.
        Dim frm As New frmLogger
        frm.OpenUsingData(sb.ToString.Replace(Environment.NewLine, vbCrLf))
    End Sub

    ''' <summary>
    ''' Unlike the file export, this ignores the selection and always uses every row, sending the
    ''' text to a new frmStripChart instead of a file.
    ''' </summary>
    Private Sub SendToNewStripChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToNewStripChartToolStripMenuItem.Click
        Dim fn As String = SaveFileDialog3.FileName
        Dim sb As New Text.StringBuilder
        sb.AppendLine("PMA-12 Strip Chart, 1.0")
        sb.AppendLine("SN: " & _serialNumber)
        Dim lvi As ListViewItem
        If lv.Items.Count <= 0 Then
            MessageBox.Show("No items to send", "Send Strip Chart Data", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If
        lvi = lv.Items.Item(0)

        Dim d1() As String = lvi.SubItems(1).Text.Split("/")
        Dim t1() As String = lvi.SubItems(2).Text.Split(":")
        ' The start time comes from the first row, parsed the same way as in the file export, so
        ' the first data line always shows 0.000.
        Dim start_dt As Date = New Date(CInt(d1(2)), CInt(d1(0)), CInt(d1(1)), CInt(t1(0)), CInt(t1(1)), CInt(System.Math.Truncate(CDbl(t1(2)))), CInt(GetFraction_m(CDbl(t1(2))) * 1000))

        sb.AppendLine("Start: " & start_dt.Hour.ToString & ":" & start_dt.Minute.ToString & ":" & (start_dt.Second + (start_dt.Millisecond / 1000)).ToString("00.00"))

        Dim lastTime As Date = start_dt
        For Each lvi In lv.Items
            Dim d As String = lvi.SubItems(1).Text
            Dim d2() As String = d.Split("/")
            Dim t As String = lvi.SubItems(2).Text
            Dim t2() As String = t.Split(":")
            lastTime = New Date(CInt(d2(2)), CInt(d2(0)), CInt(d2(1)), CInt(t2(0)), CInt(t2(1)), CInt(System.Math.Truncate(CDbl(t2(2)))), CInt(GetFraction_m(CDbl(t2(2))) * 1000))
            Dim tmp As String = CLng(lvi.SubItems(0).Text) & vbTab & DateDiff_s(lastTime, start_dt).ToString("###########0.000") & vbTab & lvi.SubItems(3).Text
            sb.AppendLine(tmp)
        Next

        Dim frm As New frmStripChart
        frm = New frmStripChart
        ' The text keeps Environment.NewLine endings; unlike the logger path, no CR LF conversion
        ' is applied.
        frm.OpenWithData(sb.ToString)
    End Sub
End Class
