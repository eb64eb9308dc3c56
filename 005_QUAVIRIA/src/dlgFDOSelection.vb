''' <summary>
''' Lets the user choose which device table the sensor uses as its FDO correction table, through
''' text commands sent over HID_Interface, which must be set before the form is shown. On Shown, the
''' catalog reply fills the list with "Not selected" at index 0, and the device's current choice is
''' then selected. Every index change runs SelectSensorTable. It checks the table on the device and,
''' if a check fails, moves the list back to the last accepted name held in
''' selectedTableName_SENSOR. The blnSetting flag stops ResetIndex from nesting when that index
''' change re-enters SelectSensorTable.
''' </summary>
Public Class dlgFDOSelection

    Private tblInpStr As String

    Public selectedTableName_SENSOR As String = Nothing
    Public HID_Interface As C_iWrite_iRead
    Private blnSetting As Boolean = False

    ''' <summary>
    ''' Returns the index of the first item equal to the name, or 0 ("Not selected") when there is
    ''' no match.
    ''' </summary>
    Private Function TableIndexFromName(ByVal tableName As String) As Integer

        Dim i As Integer

        With lstTables

            For i = 0 To .Items.Count - 1

                If (tableName = .Items(i)) Then
                    Return i
                End If

            Next

        End With

        Return 0

    End Function

    Private Sub PopulateListOfTables()

        Dim rtn As ReturnStruct

        rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:TABL?")
        TableInputString = rtn.rtnData

    End Sub

    Private Sub ResetIndex(ByVal nm As String)

        ' Changing SelectedIndex raises SelectedIndexChanged, which runs SelectSensorTable again.
        ' If that nested run fails, its ResetIndex call exits here instead of recursing.
        If (blnSetting = True) Then Exit Sub
        blnSetting = True
        lstTables.SelectedIndex = TableIndexFromName(nm)
        Application.DoEvents()
        blnSetting = False

    End Sub

    Private Sub SelectSensorTable(ByVal tableName As String)


        Dim rtn As ReturnStruct
        Dim strCmd As String
        Dim nfp As Integer
        Dim nfpg As Integer


        'If close not selected then
        If (tableName <> "Not selected") Then

            'Check if the table name exists in catalog and table exists in the correction set
            rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:TABL?")
            If (rtn.rtnType = RETURN_TYPES.STRING_RETURN) Then

                'Must additionally check that the FDO table is in the correction set
                Dim ctSet As String = rtn.rtnData.Trim(Chr(0)).Trim()

                ' This is a substring test on the raw catalog text, not a match against whole
                ' names.
                If ctSet.Contains(tableName) Then

                    'Check if the table name is the correction set
                    rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:CSET2?")

                    If rtn.rtnType = RETURN_TYPES.STRING_RETURN Then

                        Dim isTableInCorrectionSet As String = rtn.rtnData.Trim(Chr(0)).Trim().Contains(tableName)

                        Try


                            rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:SEL """ + tableName + """")
                            strCmd = "MEM:TABL:SEL" + Chr(32) + Chr(34) + tableName + Chr(34)
                            HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, strCmd)

                            rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:FREQ:POIN?")

                            If rtn.rtnType = RETURN_TYPES.STRING_RETURN Then

                                'Now confirm the point count

                                Try
                                    ' The point count is parsed through a double and then
                                    ' converted with CInt, so a reply that cannot be parsed ends
                                    ' up in the Catch below.
                                    nfp = CInt(Globals.SensorStringToDouble(rtn.rtnData.Trim(Chr(0)).Trim()))
                                    rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:TABL:GAIN:POIN?")

                                    Try
                                        nfpg = CInt(Globals.SensorStringToDouble(rtn.rtnData.Trim(Chr(0)).Trim()))
                                    Catch ex As Exception
                                        MessageBox.Show("Problem with number of gain points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        ResetIndex(selectedTableName_SENSOR)
                                        Exit Sub
                                    End Try

                                Catch ex As Exception
                                    MessageBox.Show("Problem with number of frequency points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    ResetIndex(selectedTableName_SENSOR)
                                    Exit Sub
                                End Try

                            Else

                                MessageBox.Show("Problem with number of frequency points. Edit table to correct problems and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ResetIndex(selectedTableName_SENSOR)
                                Exit Sub

                            End If

                        Catch ex As Exception

                            MessageBox.Show("Problem with table name. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ResetIndex(selectedTableName_SENSOR)
                            Exit Sub

                        End Try


                    Else

                        MessageBox.Show("Problem with selected table. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ResetIndex(selectedTableName_SENSOR)
                        Exit Sub

                    End If

                Else

                    MessageBox.Show("Problem with table name. Check, rename or reselect table and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ResetIndex(selectedTableName_SENSOR)
                    Exit Sub

                End If


            End If

            ' If the catalog reply was not a string, nfp and nfpg are both still 0. They pass this
            ' test, but the next one rejects them. A table with 12 frequency points and 11 gain
            ' points is rejected here.
            If nfp <> nfpg Then
                MessageBox.Show("Freqeuncy and gain point count differ. Edit table to fix the error and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ResetIndex(selectedTableName_SENSOR)
                Exit Sub
            End If

            If nfp <= 0 Then
                MessageBox.Show("The freqeuncy and gain point must be match and be greater than zero. Edit table to fix the error and then retry", "FDO Enable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ResetIndex(selectedTableName_SENSOR)
                Exit Sub
            End If

            ' The device correction set is switched only after every check has passed, with the
            ' name sent in double quotes.
            rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:CORR:CSET2:SEL" + Chr(32) + Chr(34) + tableName + Chr(34))

        End If

        ' The accepted name is remembered so that later failed selections can return the list to
        ' it.
        selectedTableName_SENSOR = tableName


    End Sub

    Private Function GetCurrentlySelectedTable() As String

        Dim rtn As ReturnStruct

        'retrieve the selected FDO table from the sensor
        rtn = HID_Interface.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:CORR:CSET2:SEL?")
        ' An empty reply selects "Not selected". A name missing from the list also gives index 0
        ' through TableIndexFromName.
        If (rtn.rtnData.Trim().Length > 0) Then
            ' Setting the index raises SelectedIndexChanged, so the device's current table is
            ' checked again and selected again.
            lstTables.SelectedIndex = TableIndexFromName(rtn.rtnData.Trim())
        Else
            lstTables.SelectedIndex = 0
        End If

        Return rtn.rtnData

    End Function


    Private Property TableInputString() As String
        Get
            Return tblInpStr
        End Get
        Set(ByVal value As String)

            Dim retStr As String()

            tblInpStr = value
            ' A reply such as "A,1","B,2" splits into "", "A,1", ",", "B,2", "". The loop starts
            ' one element in, skips the lone commas and the empty pieces, and keeps the text
            ' before the first comma, which here adds A and B.
            retStr = tblInpStr.Split("""") 'split tables by quotes
            lstTables.Items.Clear()

            ' "Not selected" is always item 0, which TableIndexFromName and
            ' GetCurrentlySelectedTable rely on as the fallback.
            lstTables.Items.Add("Not selected")
            Dim szStr As String()
            For i = retStr.GetLowerBound(0) + 1 To retStr.GetUpperBound(0)

                If (((retStr(i).Trim() <> ",")) And (retStr(i).Trim().Length > 0)) Then
                    szStr = retStr(i).Split(",")
                    lstTables.Items.Add(szStr(0))
                End If

            Next

        End Set
    End Property

    ''' <summary>
    ''' Once the form appears, populate the list of tables and show which one has been currently selected (if any)
    ''' </summary>
    Private Sub frmFDO_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' The list must be filled before the current table is looked up, because the lookup finds
        ' the table by its position in the list.
        PopulateListOfTables()
        GetCurrentlySelectedTable()
        lstTables.Focus()
    End Sub

    Private Sub lstTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTables.SelectedIndexChanged
        ' The selected item's text is passed on, so choosing the "Not selected" entry takes the
        ' branch that sends no device commands.
        SelectSensorTable(lstTables.SelectedItem.ToString())
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


End Class
