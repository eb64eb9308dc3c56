' Edits the point tables held on a device. It lists the tables from the device catalog, shows the
' chosen table's frequency and offset points in lvFreqOffset, and lets the user add, paste, copy,
' cut, delete, clear, rename and save them. Every device exchange goes through
' HID_Interface.SendCommand with text commands such as MEM:TABL:SEL, MEM:TABL:FREQ and
' MEM:TABL:GAIN. A table is selected on the device before its points are read or written.
' blnTableIsDirty marks unsaved list edits, and selectedTableIndex_LOCAL records which table they
' belong to, so switching tables, OK and Save write back the table that was shown before reading
' the next one.
Imports System.Text
Imports System.Threading

Partial Public Class frmFDO
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Format for every point written to the device. For example, 1000000000 becomes "1.000000e+09"
    ''' and 100 becomes "1.000000e+02".
    ''' </summary>
    Private Const DOUBLE_FORMAT_STRING As String = "0.000000e+00"
    ''' <summary>
    ''' Has the layout that the TableInputString setter parses: a leading unquoted field, then one
    ''' quoted "name,type,value" entry per table. Parsing this string yields the names CUSTOM_A
    ''' through CUSTOM_J.
    ''' </summary>
    Private Const TABLE_INPUT_STRING As String = "0,4800,""CUSTOM_A,TABL,0"",""CUSTOM_B,TABL,0"",""CUSTOM_C,TABL,0"",""CUSTOM_D,TABL,0"",""CUSTOM_E,TABL,0"",""CUSTOM_F,TABL,0"",""CUSTOM_G,TABL,0"",""CUSTOM_H,TABL,0"",""CUSTOM_I,TABL,0"",""CUSTOM_J,TABL,0"""

    ''' <summary>
    ''' Per-table cache of comma-separated frequency points, indexed by the table's position in
    ''' lstTables. ReadFrequencyAndOffsetData fills an entry from the device, and
    ''' WriteFrequencyAndOffsetData fills it from the list view before sending it.
    ''' </summary>
    Private FREQ_POINT_STRING() As String = {"1.000000e+09,2.000000e+09,3.000000e+09,4.000000e+09,5.000000e+09", _
                              "1.100000e+09,1.200000e+09,1.300000e+09,1.400000e+09,1.500000e+09", _
                              "2.100000e+09,2.200000e+09,2.300000e+09,2.400000e+09,2.500000e+09", _
                              "3.100000e+09,3.200000e+09,3.300000e+09,3.400000e+09,3.500000e+09", _
                              "3.600000e+09,3.700000e+09,3.800000e+09,3.900000e+09,4.000000e+09", _
                              "1.001000e+10,1.003000e+10,1.004000e+10,1.005000e+10,1.070000e+10", _
                              "1.100000e+10,1.200000e+10,1.300000e+10,1.400000e+10,1.500000e+10", _
                              "2.100000e+10,2.200000e+10,2.300000e+10,2.400000e+10,2.500000e+10", _
                              "3.100000e+10,3.200000e+10,3.300000e+10,3.400000e+10,3.500000e+10", _
                              "3.600000e+10,3.700000e+10,3.800000e+10,3.900000e+10,4.000000e+10"}
    ''' <summary>
    ''' Gain (offset) cache that runs parallel to FREQ_POINT_STRING. Entry i must hold as many
    ''' comma-separated values as the matching frequency entry, or ReadFrequencyAndOffsetData
    ''' discards both.
    ''' </summary>
    Private GAIN_POINT_STRING() As String = {"9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01", _
                              "9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01,9.710000e+01"}

    ''' <summary>
    ''' Index of the table whose points lvFreqOffset currently shows. It stays -1 until the first
    ''' table is loaded, so the first selection change skips saving.
    ''' </summary>
    Private selectedTableIndex_LOCAL As Integer = -1
    ''' <summary>
    ''' Name last sent with MEM:TABL:SEL. While it is Nothing, ReadFrequencyAndOffsetData only
    ''' clears the list view.
    ''' </summary>
    Private selectedTableName_SENSOR As String = Nothing
    ''' <summary>
    ''' Set by every edit to the list. SaveTableData writes only while it is True, and each reload
    ''' resets it to False.
    ''' </summary>
    Private blnTableIsDirty As Boolean = False
    ''' <summary>
    ''' While True, lstTables_SelectedIndexChanged returns at once, so clearing a table cannot
    ''' trigger a save or a reload.
    ''' </summary>
    Private blnClearingTheTable As Boolean = False
    ''' <summary>
    ''' Keeps lstTables_SelectedIndexChanged inactive while a rename replaces the list box item and
    ''' restores the selection.
    ''' </summary>
    Private blnModifyingTableNames As Boolean = False
    ''' <summary>
    ''' Must be assigned before the form is shown, because the Shown handler immediately queries the
    ''' table catalog through it.
    ''' </summary>
    Friend HID_Interface As C_iWrite_iRead
    ''' <summary>
    ''' Same limit as MinimumFrequency; both read and write diFrequency.MinValue.
    ''' </summary>
    Friend Property MinFreq_Hz As Double
        Get
            Return diFrequency.MinValue
        End Get
        Set(ByVal value As Double)
            diFrequency.MinValue = value
        End Set
    End Property
    ''' <summary>
    ''' Same limit as MaximumFrequency; both read and write diFrequency.MaxValue.
    ''' </summary>
    Friend Property MaxFreq_Hz As Double
        Get
            Return diFrequency.MaxValue
        End Get
        Set(ByVal value As Double)
            diFrequency.MaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Linear search by exact text. The result is used as the index into the point caches; -1 means
    ''' the name is not in the list.
    ''' </summary>
    Private Function TableIndexFromName(ByVal tableName As String) As Integer
        For i As Integer = 0 To lstTables.Items.Count - 1
            If tableName = lstTables.Items.Item(i) Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Sub PopulateListOfTables()

        ' The catalog reply goes through the TableInputString setter, which rebuilds lstTables
        ' from it.
        Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                                                               THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                               "MEM:CAT:TABL?")
        TableInputString = retStruct.rtnData
    End Sub

    Private Sub RenameTableInSensor(ByVal currName As String, ByVal newName As String)
        ' The names are wrapped in double quotes, so a command looks like MEM:TABL:MOVE
        ' "CUSTOM_A","NEW". The list box text is replaced only after the command returns.
        Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                                                               THREADING_MODEL.THREADED, _
                                                               "MEM:TABL:MOVE """ + currName + """,""" + newName + """")
        ' Replaces the text at the current selection. The caller then re-selects that row while
        ' blnModifyingTableNames holds off the selection handler.
        lstTables.Items(lstTables.SelectedIndex) = newName    'Updates the items in the listbox
    End Sub

    Private Sub SelectATable(ByVal newName As String)
        'sensor writes: MEM:TABL:SEL "CUSTOM B" and we should read the points into the ListView
        SelectAndReadTable(newName)
    End Sub

    ''' <summary>
    ''' Writes nothing for a clean table. Otherwise the table is selected on the device first, so
    ''' the following clear, frequency and gain commands act on it.
    ''' </summary>
    Private Sub SaveTableData(ByVal tableName As String)
        'Save the table only if it is dirty. Select the named table first. Then those
        'frequency points (freqString) out to the sensor, then those gain points (gainString).

        If blnTableIsDirty Then
            Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                                            THREADING_MODEL.UNTHREADED_PSEUDO, _
                                            "MEM:TABL:SEL """ + tableName + """")
            selectedTableName_SENSOR = tableName

            'Now, write the FDO points to the sensor 
            WriteFrequencyAndOffsetData(TableIndexFromName(tableName))
        End If

    End Sub

    ''' <summary>
    ''' Turns the list view rows into two comma lists, caches them under tblIdx, and sends clear,
    ''' frequency and gain commands in that order, pausing 500 ms after each. With an empty list,
    ''' only the clear command is sent and the caches keep their previous contents.
    ''' </summary>
    Private Sub WriteFrequencyAndOffsetData(ByVal tblIdx As Integer)
        Dim freqString As New StringBuilder
        Dim gainString As New StringBuilder

        'Build the strings
        If lvFreqOffset.Items.Count > 0 Then
            For i As Integer = 0 To lvFreqOffset.Items.Count - 1
                ' Every value except the last gets a trailing comma. Two rows (1e9, 100) and (2e9,
                ' 50) give "1.000000e+09,2.000000e+09" and "1.000000e+02,5.000000e+01".
                If i < lvFreqOffset.Items.Count - 1 Then
                    ' Column 0 holds the frequency and column 1 the offset percent. Both are
                    ' reparsed with CDbl and reformatted in exponent form.
                    freqString.Append(CDbl(lvFreqOffset.Items(i).SubItems(0).Text.Trim).ToString(DOUBLE_FORMAT_STRING) + ",")
                    gainString.Append(CDbl(lvFreqOffset.Items(i).SubItems(1).Text.Trim).ToString(DOUBLE_FORMAT_STRING) + ",")
                Else
                    freqString.Append(CDbl(lvFreqOffset.Items(i).SubItems(0).Text.Trim).ToString(DOUBLE_FORMAT_STRING)) ' last one omits trailing comma
                    gainString.Append(CDbl(lvFreqOffset.Items(i).SubItems(1).Text.Trim).ToString(DOUBLE_FORMAT_STRING))
                End If
            Next

            'Save them in memory
            FREQ_POINT_STRING(tblIdx) = freqString.ToString
            GAIN_POINT_STRING(tblIdx) = gainString.ToString

            'Write to the sensor, starting with the clear command
            Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                   THREADING_MODEL.UNTHREADED_PSEUDO, _
                   "MEM:CLE:TABL")

            ' The device receives all points in one command per list, for example MEM:TABL:FREQ
            ' 1.000000e+09,2.000000e+09.
            Dim frqStr As String = "MEM:TABL:FREQ " + FREQ_POINT_STRING(tblIdx)
            Dim gainStr As String = "MEM:TABL:GAIN " + GAIN_POINT_STRING(tblIdx)

            System.Threading.Thread.Sleep(500)

            retStruct = HID_Interface.SendCommand( _
                    THREADING_MODEL.UNTHREADED_PSEUDO, _
                    frqStr)

            System.Threading.Thread.Sleep(500)

            retStruct = HID_Interface.SendCommand( _
                   THREADING_MODEL.UNTHREADED_PSEUDO, _
                   gainStr)
            System.Threading.Thread.Sleep(500)

        Else
            ' An empty list view still clears the table on the device. The Clear button relies on
            ' this.
            Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                   THREADING_MODEL.UNTHREADED_PSEUDO, _
                   "MEM:CLE:TABL")

        End If


    End Sub

    ''' <summary>
    ''' The list view is emptied before the device is touched, so a failed read leaves no stale
    ''' rows. The name is stored before reading because ReadFrequencyAndOffsetData checks it.
    ''' </summary>
    Private Sub SelectAndReadTable(ByVal tableName As String)

        lvFreqOffset.Items.Clear()
        Dim cmd As String = "MEM:TABL:SEL """ + tableName + """"
        Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                                            THREADING_MODEL.UNTHREADED_PSEUDO, _
                                            cmd)
        selectedTableName_SENSOR = tableName
        ReadFrequencyAndOffsetData()

    End Sub

    ''' <summary>
    ''' The Tag of each label holds its caption prefix. The text appends the number of rows used and
    ''' the number still free under the 80-point limit.
    ''' </summary>
    Private Sub UpdatePointCounts()
        lblUsed.Text = lblUsed.Tag.ToString + lvFreqOffset.Items.Count.ToString + ","
        lblRemaining.Text = lblRemaining.Tag.ToString + (80 - lvFreqOffset.Items.Count.ToString).ToString

    End Sub

    ''' <summary>
    ''' Reloads the points of the selected table from the device into the list view and into the
    ''' caches at lstTables.SelectedIndex. Each kept row passes through ListViewItemFromStrings
    ''' without messages, so offsets below 1 are shown as 1.
    ''' </summary>
    Private Sub ReadFrequencyAndOffsetData()

        'At the end, ... ensures there is at least one selected row.
        'to allow the user to press the delete key at any time.
        If selectedTableName_SENSOR = Nothing Or lstTables.SelectedIndex < 0 Then
            lvFreqOffset.Items.Clear()
            Exit Sub
        End If

        ' The point count decides whether the lists are read at all. A reply containing NAN, or
        ' exactly "0", is treated as an empty table.
        Dim retStruct As ReturnStruct = HID_Interface.SendCommand( _
                                                           THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                           "MEM:TABL:FREQ:POIN?")
        If (retStruct.rtnData.ToString.Contains("NAN")) Or (retStruct.rtnData.ToString.Trim = "0") Then
            'Table needs to be initialized or cleared.
            FREQ_POINT_STRING(lstTables.SelectedIndex) = ""
            GAIN_POINT_STRING(lstTables.SelectedIndex) = ""
        Else
            retStruct = HID_Interface.SendCommand( _
                                                     THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                     "MEM:TABL:FREQ?")
            FREQ_POINT_STRING(lstTables.SelectedIndex) = retStruct.rtnData

            retStruct = HID_Interface.SendCommand( _
                                                      THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                      "MEM:TABL:GAIN?")
            GAIN_POINT_STRING(lstTables.SelectedIndex) = retStruct.rtnData
        End If
        ' An empty cache entry splits into one empty string, which fails IsNumeric, so no rows are
        ' added.
        Dim freqStrings() As String = FREQ_POINT_STRING(lstTables.SelectedIndex).Split(New Char() {","c})
        Dim gainStrings() As String = GAIN_POINT_STRING(lstTables.SelectedIndex).Split(New Char() {","c})

        ' Unequal counts cannot be paired row by row, so both caches are emptied and nothing is
        ' loaded.
        If freqStrings.Count <> gainStrings.Count Then
            'There is a problem, table must be nonexistant or corrupt or something.
            FREQ_POINT_STRING(lstTables.SelectedIndex) = ""
            GAIN_POINT_STRING(lstTables.SelectedIndex) = ""
            freqStrings = New String() {}
        End If

        For i As Integer = freqStrings.GetLowerBound(0) To freqStrings.GetUpperBound(0)
            ' Pairs that are not numeric are skipped silently instead of stopping the load.
            If IsNumeric(freqStrings(i)) And IsNumeric(gainStrings(i)) Then
                lvFreqOffset.Items.Add(ListViewItemFromStrings(New String() {freqStrings(i), gainStrings(i)}, False))
            End If
        Next
        ' Selecting the first row and loading it into the editors leaves a selection in place, so
        ' Delete works right away.
        If lvFreqOffset.Items.Count > 0 Then
            lvFreqOffset.Items.Item(0).Selected = True
            diFrequency.Value = CDbl(lvFreqOffset.Items(0).SubItems(0).Text.ToString.Trim)
            diOffset.Value = CDbl(lvFreqOffset.Items(0).SubItems(1).Text.ToString.Trim)
        End If

        UpdatePointCounts()
    End Sub

    ''' <summary>
    ''' Receives the list of frequencies that AddItem rejected during a paste, one per line.
    ''' </summary>
    Private Sub ShowRedundantFrequencyPointsMessage(ByVal strPoints As String)
        Dim msg As String = "Duplicate frequency points were found during the paste opertation: " + vbCrLf + vbCrLf + strPoints

        MessageBox.Show(msg, "FDO input error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Sub
    
    ''' <summary>
    ''' Writes each selected row as frequency, offset percent and dB value separated by tabs, one
    ''' row per line. This is the same layout that PasteItemsFromClipboard splits on tabs. The
    ''' clipboard is cleared even when nothing is selected.
    ''' </summary>
    Private Sub CopySelectedItemsToClipboard()
        Dim sb As New StringBuilder

        For Each item As ListViewItem In lvFreqOffset.Items
            If item.Selected Then sb.AppendLine(item.Text.Trim + vbTab + item.SubItems(1).Text.Trim + vbTab + item.SubItems(2).Text.Trim)
        Next

        Clipboard.Clear()
        If sb.Length > 0 Then Clipboard.SetText(sb.ToString)

    End Sub

    ''' <summary>
    ''' Adds tab-separated rows from the clipboard to the list view. The first two fields of each
    ''' row are taken as frequency and offset. The user chooses whether to empty the list first or
    ''' to overwrite matching frequencies. The table becomes dirty even when every row is rejected.
    ''' </summary>
    Private Sub PasteItemsFromClipboard()
        Dim blnOverwrite As Boolean = False
        Dim blnErrorValue As Boolean = False
        Dim blnErrorValueShown As Boolean = False
        Dim clipboardText As String = Clipboard.GetText
        Dim words() As String
        Dim pointString As String
        Dim rows() As String
        Dim errMessage As String

        'Check string for empty or items overflow
        If clipboardText.Trim.Length = 0 Then
            MessageBox.Show("Empty string...no action taken.", "FDO Paste", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        If lvFreqOffset.Items.Count > 0 Then
            If MessageBox.Show("Clear ALL data before pasting?", "FDO Paste", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                lvFreqOffset.Items.Clear()
            Else
                If MessageBox.Show("Replace existing items with matching frequencies?", "FDO Paste", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    blnOverwrite = True
                End If
            End If
        End If

        'Split the clipboard content into pointStrings on the line break.
        rows = clipboardText.Split(New Char() {vbCr})
        ' An 81st piece is accepted only when it is blank. That is the case when 80 lines end with
        ' a final line break, so copied text with a trailing newline still fits.
        If rows.Length > 80 Then
            If rows(80).Trim.Length = 0 Then
                ReDim Preserve rows(79)
            Else
                MessageBox.Show("A maximum of 80 points can be pasted. Copy fewer points and retry.", "FDO Paste", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

        End If
        'Create a messageString of the rejected pointStrings (because they are already present in the list)
        Dim rejectedFrequency As New StringBuilder
        'Loop over each pointString, splitting on the tab.
        'The only time pointString.Length is not greater than one is when the user types a text to paste.
        For Each row As String In rows
            pointString = row
            words = pointString.Split(New Char() {vbTab})
            ' Lines with fewer than two tab-separated fields, such as blank lines or typed text,
            ' are skipped.
            If words.Length >= 2 Then
                ' blnErrorValueShown is passed by reference. An offset below 1 shows one message,
                ' sets the flag, and makes the check below stop the paste; rows added before that
                ' point stay in the list.
                Dim lvi As ListViewItem = ListViewItemFromStrings(words, blnErrorValueShown, True)
                If blnErrorValueShown Then
                    Dim msg As String = "A paste error occured. Correct the incorrect values and retry"
                    MessageBox.Show(msg, "FDO Paste", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                Else
                    If Not IsNothing(lvi) Then
                        ' Without overwrite, a duplicate frequency comes back as formatted text.
                        ' With overwrite, the old row is replaced.
                        errMessage = AddItem(lvi, blnOverwrite)
                        If errMessage <> Nothing Then
                            rejectedFrequency.AppendLine(errMessage)
                        End If
                    End If
                End If

            End If
        Next
        ' AppendLine only adds a line break, which Trim removes, so the length is non-zero only
        ' when at least one frequency was rejected.
        If rejectedFrequency.AppendLine.ToString.Trim.Length <> 0 Then
            ShowRedundantFrequencyPointsMessage(rejectedFrequency.ToString)
        End If
        blnTableIsDirty = True
    End Sub

    ''' <summary>
    ''' Column 2 is the offset in dB relative to 100 percent. For example, o = 50 gives
    ''' 10*log10(0.5) = -3.010, and o = 100 gives 0.000. The frequency text is padded to 15
    ''' characters. The numeric frequency is kept in Tag, where duplicate checks compare it.
    ''' </summary>
    Private Function ListViewItemFromValues(ByVal f As Double, ByVal o As Double) As ListViewItem
        Dim s() As String = New String() {f.ToString("F0").PadLeft(15), _
                                               o.ToString("F3"), _
                                               (10 * Math.Log10(o / 100)).ToString("F3")}
        Dim lvi As New ListViewItem(s)
        lvi.Tag = f
        Return lvi
    End Function

    ''' <summary>
    ''' Returns Nothing unless the first two fields are numeric after trimming. Offsets below 1 are
    ''' raised to 1. The message appears only when showPasteErrorMessage is True, and only once,
    ''' because the ByRef flag stays set for the caller.
    ''' </summary>
    Private Function ListViewItemFromStrings(ByVal s() As String, ByRef ValueErrorMessageShown As Boolean, Optional ByVal showPasteErrorMessage As Boolean = False) As ListViewItem
        If s.Length >= 2 Then
            If IsNumeric(s(0).Trim) And IsNumeric(s(1).Trim) Then
                Dim f As Double = CDbl(s(0))
                Dim o As Double = CDbl(s(1))
                If o < 1 Then
                    If Not ValueErrorMessageShown And showPasteErrorMessage Then
                        MessageBox.Show("The correction must be a per centage value between 1 and 10000.", "FDO Edit", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        ValueErrorMessageShown = True
                    End If
                    o = 1
                End If
                Return ListViewItemFromValues(f, o)
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Compares against the frequency stored in each row's Tag, so only exact matches count.
    ''' </summary>
    Private Function PointExists(ByVal freq As Double) As Boolean
        For Each lvi As ListViewItem In lvFreqOffset.Items
            If lvi.Tag = freq Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the position of the first row whose Tag frequency exactly equals the new item's, so
    ''' 1e9 and 1.0000001e9 are treated as distinct points.
    ''' </summary>
    Private Function GetDuplicateIndex(ByVal lvi As ListViewItem) As Integer
        For Each freqOffSet As ListViewItem In lvFreqOffset.Items
            If freqOffSet.Tag = lvi.Tag Then
                Return freqOffSet.Index
            End If
        Next
        Return -1

    End Function

    ''' <summary>
    ''' Returns Nothing after an add or a replace, and also when the list is full. The full-list
    ''' case shows a message instead of returning text.
    ''' </summary>
    Private Function AddItem(ByVal lvi As ListViewItem, Optional ByVal blnOverwrite As Boolean = False) As String
        'Overwrites existing ones when blnOverwrite is true. Returns the rejected Freq. when blnOverwrite is false and dup. frequency exists. In all cases the point is added if less than 80.
        Dim rejectedFrequency As String = Nothing
        Dim dupIndex As Integer = GetDuplicateIndex(lvi)

        If dupIndex = -1 Then 'There is no duplicate
            If lvFreqOffset.Items.Count < 80 Then
                lvFreqOffset.Items.Add(lvi)
                blnTableIsDirty = True
                UpdatePointCounts()
                Return Nothing
            Else
                MessageBox.Show("List may contain 0-80 points.", "FDO Add or Modify", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
        Else
            If blnOverwrite Then
                ' Removing and re-adding leaves the count unchanged, so no limit check is needed,
                ' but the replaced point moves to the end of the list.
                lvFreqOffset.Items.RemoveAt(dupIndex)
                lvFreqOffset.Items.Add(lvi)
                blnTableIsDirty = True
                UpdatePointCounts()
                Return Nothing
            End If
            If Not blnOverwrite Then
                Dim FREQ_Hz As Double
                Dim FREQ_HZ_P2 As Double
                Dim FREQ_String As String = Nothing
                FREQ_Hz = CDbl(lvFreqOffset.Items(dupIndex).Tag)
                ' Scales the duplicate frequency for display. 2.5e9 gives "2.500000GHz", 1.5e6
                ' gives "1.500MHz", and 12000 gives "12kHz". Below 1000 Hz the result is Nothing,
                ' so such a duplicate is not listed in the paste report.
                If FREQ_Hz >= 1000000000 Then
                    FREQ_HZ_P2 = (FREQ_Hz / 1000000000)
                    FREQ_String = FREQ_HZ_P2.ToString("F6") + "GHz"
                ElseIf FREQ_Hz >= 1000000 Then
                    FREQ_HZ_P2 = (FREQ_Hz / 1000000)
                    FREQ_String = FREQ_HZ_P2.ToString("F3") + "MHz"
                ElseIf FREQ_Hz >= 1000 Then
                    FREQ_HZ_P2 = (FREQ_Hz / 1000)
                    FREQ_String = FREQ_HZ_P2.ToString("F0") + "kHz"
                End If
                Return FREQ_String
            End If

        End If
        UpdatePointCounts()
        Return Nothing
    End Function


    ''' <summary>
    ''' Removes every selected row and selects the row that moved into the lowest removed position.
    ''' With rows 0 to 4 and rows 1 and 3 selected, rows 3 and 1 are removed, idx ends at 1, and the
    ''' original row 2 becomes selected.
    ''' </summary>
    Private Sub DeleteSelectedItems()
        'Deletes and highlights the next one in line going down. If the last poin tis deleted, the last point is then selected. The goal here is to allow the user to press the delete key at any time.
        Dim idx As Integer

        If lvFreqOffset.SelectedIndices.Count = 0 Then Exit Sub
        blnTableIsDirty = True
        ' The loop runs from the end so that removing a row does not shift rows not yet visited.
        For i As Integer = lvFreqOffset.Items.Count - 1 To 0 Step -1
            If lvFreqOffset.Items(i).Selected Then
                lvFreqOffset.Items(i).Remove()
                idx = i
            End If
        Next i
        If idx < lvFreqOffset.Items.Count Then
            lvFreqOffset.Items(idx).Selected = True
        ElseIf lvFreqOffset.Items.Count > 0 Then
            lvFreqOffset.Items(lvFreqOffset.Items.Count - 1).Selected = True
        End If
        UpdatePointCounts()
    End Sub

    Private tblInpStr As String
    ''' <summary>
    ''' Setting this rebuilds lstTables. The value is split on double quotes, so the pieces at odd
    ''' positions are the quoted entries and the pieces between them are commas.
    ''' </summary>
    Private Property TableInputString() As String
        Get
            Return tblInpStr
        End Get
        Set(ByVal value As String)


            tblInpStr = value

            Dim words() As String
            Dim strs() As String = tblInpStr.Split(New Char() {""""c})
            Dim i As Integer
            lstTables.Items.Clear()
            ' Starting at index one skips the unquoted leading field, such as "0,4800,". The list
            ' box keeps only the text before the first comma of each quoted entry, so
            ' "CUSTOM_A,TABL,0" adds CUSTOM_A.
            For i = strs.GetLowerBound(0) + 1 To strs.GetUpperBound(0)
                If Not (strs(i).Trim = ",") And strs(i).Trim.Length > 0 Then
                    words = strs(i).Split(New Char() {","c})
                    lstTables.Items.Add(words(0))
                End If
            Next
        End Set
    End Property

    Friend Property MinimumFrequency() As Double
        Get
            Return diFrequency.MinValue
        End Get
        Set(ByVal value As Double)
            diFrequency.MinValue = value
        End Set
    End Property

    Friend Property MaximumFrequency() As Double
        Get
            Return diFrequency.MaxValue
        End Get
        Set(ByVal value As Double)
            diFrequency.MaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Saves the table that was shown if the user agrees. A clean table passes the check, but
    ''' SaveTableData then writes nothing. The dialog closes with OK afterwards.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim blnOK As Boolean = True

        If blnTableIsDirty Then
            If MessageBox.Show("Update the table?", "Save Table", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                blnOK = True
            Else
                blnOK = False
            End If
        End If

        If blnOK And selectedTableIndex_LOCAL >= 0 Then  'Was a table selected
            SaveTableData(lstTables.Items(selectedTableIndex_LOCAL))
        End If

        ' Reloads the selected table from the device before closing, so the form holds what the
        ' device stores.
        SelectAndReadTable(lstTables.SelectedItem.ToString)
        selectedTableIndex_LOCAL = lstTables.SelectedIndex

        blnTableIsDirty = False
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Unsaved edits are dropped only after confirmation; answering No keeps the form open.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If blnTableIsDirty Then
            If MessageBox.Show("If you continue you will loose the most recent changes. Continue?", "FDO Exit Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()

    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 differs from the initial -1, so lstTables_SelectedIndexChanged
    ''' loads the first table. This relies on the catalog reply naming at least one table.
    ''' </summary>
    Private Sub frmFDO_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        PopulateListOfTables()
        diFrequency.Value = 1000000000
        diOffset.Value = 100
        lstTables.SelectedIndex = 0
        lstTables.Focus()

    End Sub

    ''' <summary>
    ''' Opens the percent helper so that its right edge lines up with diOffset's right edge, just
    ''' below it. The returned Percent replaces the offset only when the helper closes with OK.
    ''' </summary>
    Private Sub diOffset_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles diOffset.ButtonCustomClick

        Dim frm As New frmdBtoPercent
        Dim p As Point = Me.PointToScreen(diOffset.Location)

        p.X = p.X + diOffset.Width
        p.X = p.X - frm.Width
        p.Y = p.Y + diOffset.Height
        frm.SetDesktopLocation(p.X, p.Y)

        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            diOffset.Value = frm.Percent
        End If
    End Sub

    ''' <summary>
    ''' Manual entry always overwrites, so entering an existing frequency replaces its offset
    ''' instead of reporting a duplicate.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Dim blnOverwrite As Boolean = True
        Dim lvi As ListViewItem = ListViewItemFromValues(diFrequency.Value, diOffset.Value)

        AddItem(lvi, blnOverwrite)

    End Sub

    ''' <summary>
    ''' The list box has already moved to the new index, so the save below uses
    ''' selectedTableIndex_LOCAL to write the table that was shown. Answering No to the first prompt
    ''' and No to the second still saves.
    ''' </summary>
    Private Sub lstTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTables.SelectedIndexChanged
        '1) Save the table that was selected (the original table), do not select.
        '2) Read

        Dim blnOK As Boolean

        If blnClearingTheTable Then Exit Sub
        If blnModifyingTableNames Then Exit Sub
        'nothing to do.
        If selectedTableIndex_LOCAL = lstTables.SelectedIndex Then Exit Sub

        blnOK = True
        If blnTableIsDirty Then
            If MessageBox.Show("Update the table?", "Save Table", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then  'Checking Yes
                blnOK = True
            Else    'Checking NO or Cancel
                If MessageBox.Show("If you continue you will lose changes. Do you want to lose change?", "Save Table", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    blnOK = False
                Else
                    blnOK = True
                End If
            End If
        End If

        If blnOK And selectedTableIndex_LOCAL >= 0 Then  'Was a table selected
            SaveTableData(lstTables.Items(selectedTableIndex_LOCAL))
        End If

        ' The new table is read only after the old one is saved, because both use the same device
        ' selection.
        SelectAndReadTable(lstTables.SelectedItem.ToString)
        selectedTableIndex_LOCAL = lstTables.SelectedIndex

        blnTableIsDirty = False

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteSelectedItems()
    End Sub

    ''' <summary>
    ''' Marking the table dirty lets SaveTableData run. With the list view empty,
    ''' WriteFrequencyAndOffsetData sends only MEM:CLE:TABL for the selected table.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        'Clear the items, wite to the sensor.
        blnClearingTheTable = True
        blnTableIsDirty = True
        lvFreqOffset.Items.Clear()
        SaveTableData(lstTables.SelectedItem.ToString)      'Writes an FRQ and a GAIN string of nothing chars.
        blnTableIsDirty = False
        blnClearingTheTable = False
        UpdatePointCounts()

        ' SaveTableData writes to the sensor and updates the in memory strings

    End Sub

    ''' <summary>
    ''' Saves the table recorded in selectedTableIndex_LOCAL, if it is dirty, then reads the
    ''' selected table back from the device.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'write to the sensor, updating the in memory strings, then reread it back just to be sure.


        SaveTableData(lstTables.Items(selectedTableIndex_LOCAL))
        SelectAndReadTable(lstTables.SelectedItem.ToString)
        selectedTableIndex_LOCAL = lstTables.SelectedIndex

        blnTableIsDirty = False


    End Sub


    ''' <summary>
    ''' Ctrl+C copies, Ctrl+A selects every row, Ctrl+V pastes, Ctrl+X copies and then deletes, and
    ''' Delete removes the selection.
    ''' </summary>
    Private Sub lvFreqOffset_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFreqOffset.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.C
                    CopySelectedItemsToClipboard()
                    e.Handled = True
                Case Keys.A
                    For Each item As ListViewItem In lvFreqOffset.Items
                        item.Selected = True
                    Next
                    e.Handled = True
                Case Keys.V
                    PasteItemsFromClipboard()
                    e.Handled = True
                Case Keys.X
                    CopySelectedItemsToClipboard()
                    DeleteSelectedItems()
            End Select
        Else
            If e.KeyCode = Keys.Delete Then
                DeleteSelectedItems()
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub tsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDelete.Click
        DeleteSelectedItems()
    End Sub

    Private Sub tsCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCopy.Click
        CopySelectedItemsToClipboard()
    End Sub

    Private Sub tsPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPaste.Click
        PasteItemsFromClipboard()
    End Sub

    Private Sub tsCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCut.Click
        CopySelectedItemsToClipboard()
        DeleteSelectedItems()
    End Sub

    ''' <summary>
    ''' Loads the clicked row into the editors only when exactly one row is selected. The trimmed
    ''' column text is converted to the editors' numeric values.
    ''' </summary>
    Private Sub lvFreqOffset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFreqOffset.Click
        If lvFreqOffset.SelectedItems.Count = 1 Then
            Dim lvi As ListViewItem = lvFreqOffset.SelectedItems(0)
            diFrequency.Value = lvi.SubItems(0).Text.ToString.Trim
            diOffset.Value = lvi.SubItems(1).Text.ToString.Trim

        End If

    End Sub

    ''' <summary>
    ''' The flag stays set from before the dialog opens until after the selection is restored. This
    ''' keeps the selection handler from saving or reloading during the rename. If the dialog is
    ''' cancelled, nothing is sent to the device.
    ''' </summary>
    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click
        'Show a simple dialog with a TB (seeded with current name) and an ok and cancel button.

        Dim dlg As dlgRenameTable

        If lstTables.SelectedIndex >= 0 Then
            dlg = New dlgRenameTable
            dlg.NameOfTable = lstTables.SelectedItem.ToString
            blnModifyingTableNames = True
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim index As Integer = lstTables.SelectedIndex
                Dim newNme As String = dlg.NameOfTable
                Dim currName As String = lstTables.Items(lstTables.SelectedIndex).ToString
                RenameTableInSensor(currName, newNme)
                ' Re-selects the renamed row at its original position once the list box text has
                ' been replaced.
                lstTables.SelectedIndex = index
            End If
            blnModifyingTableNames = False

        End If
        lstTables.Focus()

    End Sub
End Class
