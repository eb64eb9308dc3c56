''' <summary>
''' Runs a dialog where the user picks one of ten sensor registers, edits its name, and chooses
''' whether to save the current settings into it or recall it. InitRegisterData must run before the
''' form is shown, because the Shown handler reads allRegInfo.regs, which only that method sizes. It
''' fills allRegInfo from the sensor's "MEM:CAT:STAT?" reply. Shown then copies the names into the
''' text boxes and tags each radio button RW or W. Choosing a button sets regIdx and gates Recall,
''' and edits to a name box flow back into allRegInfo. A confirmed Save or Recall leaves a command
''' string for the caller to read through ResultString.
''' </summary>
Public Class frmSaveRecall

#Region "Constants Within The Class"

    ''' <summary>
    ''' Tag for a register that holds no data: it can be saved to but not recalled.
    ''' </summary>
    Private Const W_TAG As String = "W"
    ''' <summary>
    ''' Tag for a register flagged as holding data: it can be saved to and recalled.
    ''' </summary>
    Private Const RW_TAG As String = "RW"

#End Region

#Region "Data Transfer Item"

    ''' <summary>
    ''' Sensor link used only by InitRegisterData; when it is Nothing the ten registers stay unnamed
    ''' and not valid.
    ''' </summary>
    Private _snsr As C_iWrite_iRead
    Private _snsrState As CSensorState

    Friend WriteOnly Property SENSOR() As C_iWrite_iRead
        Set(ByVal value As C_iWrite_iRead)
            _snsr = value
        End Set
    End Property

    Friend WriteOnly Property STATE() As CSensorState
        Set(ByVal value As CSensorState)
            _snsrState = value
        End Set
    End Property

#End Region

    Private Structure regInfo
        Dim name As String
        Dim valid As Boolean
    End Structure

    ''' <summary>
    ''' usedMem and availMem come from the first two reply fields, and regs holds one entry per
    ''' register, indexes 0 to 9.
    ''' </summary>
    Private Structure regInfos
        Dim usedMem As Integer
        Dim availMem As Integer
        Dim regs() As regInfo
    End Structure

    Private allRegInfo As regInfos

    Friend Sub InitRegisterData()
        Try
            ' Sizing the array first means that, even with no sensor, an empty reply or a parse
            ' failure, the Shown handler still finds ten entries with Nothing names and valid
            ' False.
            ReDim allRegInfo.regs(9)
            If Not IsNothing(_snsr) Then
                Dim rtnString As ReturnStruct
                rtnString = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:CAT:STAT?")
                ' The reply buffer may carry trailing NUL characters, so they are stripped before
                ' the surrounding whitespace.
                Dim allFields As String = rtnString.rtnData.Trim(CChar(vbNullChar)).Trim
                ' Quote marks become spaces, which the per-field Trim below then removes, leaving
                ' the bare register names.
                allFields = allFields.Replace(Chr(34), " ")

                If (allFields.Length > 0) Then
                    Const FIELD_CNT As Integer = 32
                    Dim fields() As String = allFields.Split(CChar(","))

                    ' The 32 fields are the two memory counts plus three fields for each of the
                    ' ten registers.
                    If (fields.Count <> FIELD_CNT) Then
                        Throw New FormatException("Unexpected register catalog reply: " & fields.Count.ToString & " fields.")
                    End If

                    For fieldIdx As Integer = 0 To fields.Length - 1
                        fields(fieldIdx) = fields(fieldIdx).Trim
                    Next

                    ' Resets every entry again, so no name or flag from an earlier call survives.
                    ReDim allRegInfo.regs(9)

                    allRegInfo.usedMem = CInt(fields(0))       ' but not used at this time
                    allRegInfo.availMem = CInt(fields(1))      ' but not used at this time

                    Dim idx As Integer
                    For idx = LBound(allRegInfo.regs) To UBound(allRegInfo.regs)
                        ' Register idx's three fields start at index idx*3+2. The name is the
                        ' first and the valid flag the third, so the middle one is skipped. For
                        ' register 3 the name is field 11 and the flag field 13. Register 9 ends
                        ' on field 31, the last one.
                        allRegInfo.regs(idx).name = fields((idx * 3) + 2)
                        ' Any flag text other than "0" marks the register as holding data.
                        allRegInfo.regs(idx).valid = CBool(IIf(fields((idx * 3) + 4).Trim = "0", False, True))
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any failure while reading or parsing the reply is reported and leaves all ten
            ' registers empty.
            MessageBox.Show(ex.Message, "Save/Recall", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stays Nothing until Save or Recall is confirmed, so the caller can tell that no command was
    ''' chosen.
    ''' </summary>
    Private _rtnVal As String = Nothing
    Friend Function ResultString() As String
        Return _rtnVal
    End Function

    Private _registerNames As String
    Private Sub SetRegisterNames(ByVal regNames As String)
        Dim regNameArray() As String
        Dim RN As String
        Dim c As String
        regNames = regNames.Replace(Chr(34), " ")
        regNameArray = regNames.Split(CChar(","))
        For Each c In regNames
            RN = c
            RN = RN.Trim
        Next
        Me.txtName_0.Text = Me.Name.Chars(0)
        Me.txtName_1.Text = Me.Name.Chars(1)
        Me.txtName_2.Text = Me.Name.Chars(2)
        Me.txtName_3.Text = Me.Name.Chars(3)
        Me.txtName_4.Text = Me.Name.Chars(4)
        Me.txtName_5.Text = Me.Name.Chars(5)
        Me.txtName_6.Text = Me.Name.Chars(6)
        Me.txtName_7.Text = Me.Name.Chars(7)
        Me.txtName_8.Text = Me.Name.Chars(8)
        Me.txtName_9.Text = Me.Name.Chars(9)
    End Sub

    Friend Property RegisterNames() As String
        Get
            Return _registerNames
        End Get
        Set(ByVal value As String)
            _registerNames = value
            SetRegisterNames(_registerNames)
        End Set
    End Property

    Friend Function Result() As String

    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

#Region "Enter Valid Name"

    ''' <summary>
    ''' Names are limited to ASCII letters, digits and underscore.
    ''' </summary>
    Private Const allowedChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ_0123456789"

    Private Sub IsAllowed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName_0.KeyPress, txtName_1.KeyPress, txtName_2.KeyPress, txtName_3.KeyPress, txtName_4.KeyPress, txtName_5.KeyPress, txtName_6.KeyPress, txtName_7.KeyPress, txtName_8.KeyPress, txtName_9.KeyPress

        ' Backspace (code 8) is always let through so the user can still delete characters.
        If Asc(e.KeyChar) <> 8 Then
            If allowedChars.Contains(e.KeyChar.ToString) = False Then
                ' Marking the key handled drops the character before it reaches the text box.
                e.KeyChar = Chr(0)
                e.Handled = True
            End If
        End If
    End Sub

#End Region

#Region "Recall, Save, Cancel, Click"

    Private msgConfirmation As String
    ''' <summary>
    ''' Starts at 0 to match the button that Shown focuses and whose Tag decides the initial Recall
    ''' state.
    ''' </summary>
    Private regIdx As Integer = 0

    Private Sub cmdRecall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRecall.Click

        ' The name comes from allRegInfo, which UpdateRegInfo keeps in step with the text box, so
        ' the message shows the name as currently edited.
        msgConfirmation = "The following will occur if you click ""OK"":" & vbCrLf & vbCrLf _
                        & "    - Register #" & regIdx.ToString & " will be recalled" & vbCrLf _
                        & "    - The name of register #" & regIdx.ToString _
                        & " will be set to """ & allRegInfo.regs(regIdx).name & """" & vbCrLf & vbCrLf _
                        & "...proceed?"

        If MessageBox.Show(msgConfirmation, "Save/Recall", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK Then
            ' For example, register 2 named "LOW" gives "*RCL,2,LOW". Choosing Cancel in the
            ' message box leaves the dialog open.
            Me._rtnVal = "*RCL," & regIdx.ToString & "," & allRegInfo.regs(regIdx).name
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        msgConfirmation = "The following will occur if you click ""OK"":" & vbCrLf & vbCrLf _
                        & "    - The current settings will be saved to register #" & regIdx.ToString & vbCrLf _
                        & "    - The name of register #" & regIdx.ToString _
                        & " will be set to """ & allRegInfo.regs(regIdx).name & """" & vbCrLf & vbCrLf _
                        & "...proceed?"

        If MessageBox.Show(msgConfirmation, "Save/Recall", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK Then
            ' Same layout as the recall string with the "*SAV" prefix. For example, register 7
            ' named "RUN_A" gives "*SAV,7,RUN_A".
            Me._rtnVal = "*SAV," & regIdx.ToString & "," & allRegInfo.regs(regIdx).name
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        ' Clears any earlier command string, so ResultString returns Nothing after OK.
        Me._rtnVal = Nothing

    End Sub

    Private Sub frmSaveRecall_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Each Tag records whether that register can be recalled. The CheckedChanged handler reads
        ' it back to enable or disable Recall.
        Me.rbNum_0.Tag = IIf(allRegInfo.regs(0).valid, RW_TAG, W_TAG)
        Me.txtName_0.Text = allRegInfo.regs(0).name
        Me.rbNum_1.Tag = IIf(allRegInfo.regs(1).valid, RW_TAG, W_TAG)
        Me.txtName_1.Text = allRegInfo.regs(1).name
        Me.rbNum_2.Tag = IIf(allRegInfo.regs(2).valid, RW_TAG, W_TAG)
        Me.txtName_2.Text = allRegInfo.regs(2).name
        Me.rbNum_3.Tag = IIf(allRegInfo.regs(3).valid, RW_TAG, W_TAG)
        Me.txtName_3.Text = allRegInfo.regs(3).name
        Me.rbNum_4.Tag = IIf(allRegInfo.regs(4).valid, RW_TAG, W_TAG)
        Me.txtName_4.Text = allRegInfo.regs(4).name
        Me.rbNum_5.Tag = IIf(allRegInfo.regs(5).valid, RW_TAG, W_TAG)
        Me.txtName_5.Text = allRegInfo.regs(5).name
        Me.rbNum_6.Tag = IIf(allRegInfo.regs(6).valid, RW_TAG, W_TAG)
        Me.txtName_6.Text = allRegInfo.regs(6).name
        Me.rbNum_7.Tag = IIf(allRegInfo.regs(7).valid, RW_TAG, W_TAG)
        Me.txtName_7.Text = allRegInfo.regs(7).name
        Me.rbNum_8.Tag = IIf(allRegInfo.regs(8).valid, RW_TAG, W_TAG)
        Me.txtName_8.Text = allRegInfo.regs(8).name
        Me.rbNum_9.Tag = IIf(allRegInfo.regs(9).valid, RW_TAG, W_TAG)
        Me.txtName_9.Text = allRegInfo.regs(9).name
        ' Recall starts enabled only if register 0, the first selection, holds data.
        Me.cmdRecall.Enabled = (Me.rbNum_0.Tag = RW_TAG)
        Me.rbNum_0.Focus()
    End Sub

    Private Sub rbNum_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbNum_9.CheckedChanged, rbNum_8.CheckedChanged, rbNum_7.CheckedChanged, rbNum_6.CheckedChanged, rbNum_5.CheckedChanged, rbNum_4.CheckedChanged, rbNum_3.CheckedChanged, rbNum_2.CheckedChanged, rbNum_1.CheckedChanged, rbNum_0.CheckedChanged

        ' The same register index is set whether the button is being checked or unchecked.
        If TypeOf (sender) Is RadioButton Then
            Dim rb As RadioButton = CType(sender, RadioButton)
            cmdRecall.Enabled = (rb.Tag = RW_TAG)
            ' The index is taken from the first digit found in the control name, testing 0 through
            ' 9 in order.
            If rb.Name.Contains("0") Then
                regIdx = 0
            ElseIf rb.Name.Contains("1") Then
                regIdx = 1
            ElseIf rb.Name.Contains("2") Then
                regIdx = 2
            ElseIf rb.Name.Contains("3") Then
                regIdx = 3
            ElseIf rb.Name.Contains("4") Then
                regIdx = 4
            ElseIf rb.Name.Contains("5") Then
                regIdx = 5
            ElseIf rb.Name.Contains("6") Then
                regIdx = 6
            ElseIf rb.Name.Contains("7") Then
                regIdx = 7
            ElseIf rb.Name.Contains("8") Then
                regIdx = 8
            ElseIf rb.Name.Contains("9") Then
                regIdx = 9
            End If
        End If
    End Sub

    Private Sub UpdateRegInfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName_0.TextChanged, txtName_1.TextChanged, txtName_2.TextChanged, txtName_3.TextChanged, txtName_4.TextChanged, txtName_5.TextChanged, txtName_6.TextChanged, txtName_7.TextChanged, txtName_8.TextChanged, txtName_9.TextChanged
        If TypeOf (sender) Is TextBox Then
            Dim tb As TextBox = CType(sender, TextBox)
            ' Each name box's Tag must hold its register index as text that CInt can convert. Text
            ' set by the Shown handler also passes through here and writes the same name back.
            allRegInfo.regs(CInt(tb.Tag)).name = tb.Text
        End If
    End Sub

#End Region

End Class
