' Lets a user pick one of the attached HID sensors, shows its factory and persona identity
' strings, and lets the user rewrite or reset the persona. Device changes reported by Windows or
' by the HID_SICL object rerun the list refresh. Choosing a list entry parses its index and serial
' into devIdx and devPath. Each sensor exchange writes a text command from cmds by devIdx, and
' each query then reads the reply by devPath. Selection checks the firmware version first: only a
' passing version fills the panels and enables the set and clear buttons, which end with a cold
' boot and a reinit of the interface.
#Region " Imports "
Imports System.Runtime.InteropServices
Imports System.Text
Imports DevComponents.DotNetBar
#End Region

Public Class frmPersonaAssistant

#Region " Constants and Enums "
    ''' <summary>
    ''' Each value is an index into cmds, so the enum order and the array order must stay in step.
    ''' </summary>
    Public Enum COMMANDS As Integer
        GET_DEFAULT_MANUFACTURER_INFO = 0
        GET_DEFAULT_MODEL_INFO = 1
        GET_ALL_PERSONA_INFO = 2
        RESET_PERSONA_MANUFACTURER_INFO_TO_DEFAULT = 3
        RESET_PERSONA_MODEL_INFO_TO_DEFAULT = 4
        SET_PERSONA_MANUFACTURER_INFO = 5
        SET_PERSONA_MODEL_INFO = 6
        COLD_BOOT = 7
        WARM_BOOT = 8
        BLINK = 9
        GET_VERSION_INFO = 10
    End Enum

    ''' <summary>
    ''' Letters, digits, '.', '_', '*', '+', '-' and space only. Comma and double quote are absent,
    ''' so a persona field can neither close its quoted argument nor add a field to the comma-split
    ''' replies.
    ''' </summary>
    Const AllowedChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789._*+- "

    Const MAX_MODEL_LEN As Integer = 12
    Const MAX_SN_LEN As Integer = 32
    Const MAX_FW_LEN As Integer = 32
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Entries ending in '?' are queries whose reply is read back. The rest are write-only
    ''' commands, and the set commands get quoted arguments appended.
    ''' </summary>
    Private cmds As String() = {"SYST:PERS:MAN:DEF?", _
                                "SYST:PERS:MOD:DEF?", _
                                "*IDN?", _
                                "SYST:PERS:MAN:DEF", _
                                "SYST:PERS:MOD:DEF", _
                                "SYST:PERS:MAN", _
                                "SYST:PERS:MOD", _
                                "DIAG:BOOT:COLD", _
                                "DIAG:BOOT:WARM", _
                                "SYST:BLIN", _
                                "SERV:VERS:SYST?"}

    Friend WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL
    Friend devCnt As Int64 = 0
    Dim devNotification As IntPtr
    Const WM_DEVICECHANGE = 537 '&H219
    ''' <summary>
    ''' Starts at 0 with devPath Nothing, so IDIsValid is false until a list entry is chosen.
    ''' </summary>
    Friend devIdx As Integer = 0
    Friend devPath As String = Nothing
    Friend cmd As String
    Private bytesSent As Integer
    Private _versionOk As Boolean = False
    Private _versionString As String = Nothing
#End Region

#Region " Frequently Used "
    ''' <summary>
    ''' Any WM_DEVICECHANGE message reruns the refresh through the button click, so Windows
    ''' notifications, driver events and manual clicks all take the same path.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            If m.Msg = WM_DEVICECHANGE Then
                cmdRefreshList.PerformClick()
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
            Debug.WriteLine("frmMain, WndProc", ex.ToString)
        End Try
    End Sub

    Private Sub cmdRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshList.Click
        Dim desc As String = Nothing
        Dim serial As String = Nothing
        Dim idx As Long
        Dim pid As Integer
        Dim sb As New StringBuilder

        ' The toast appears in red over GroupBox1 and closes on its own after 1000 ms.
        ToastNotification.DefaultToastPosition = eToastPosition.MiddleCenter
        ToastNotification.DefaultTimeoutInterval = 1000
        ToastNotification.DefaultToastGlowColor = eToastGlowColor.Red
        ToastNotification.ToastBackColor = Color.Red
        ToastNotification.ToastForeColor = Color.White
        ToastNotification.Show(GroupBox1, "Refreshing device list, please wait....")
        ' When an entry was selected, this raises SelectedIndexChanged, whose handler resets
        ' devIdx and devPath and clears both panels before the list is rebuilt.
        cboDeviceList.SelectedIndex = -1
        cboDeviceList.Items.Clear()
        If (ifcSICL.irefresh()) Then
            devCnt = ifcSICL.idevcount()
            ' Devices are numbered from 1. An entry whose idevinfo call fails is skipped, so the
            ' numbers shown can have gaps.
            For idx = 1 To devCnt
                If (ifcSICL.idevinfo(idx, desc, pid, serial)) Then
                    sb.Clear()
                    ' Builds "index, description, pid, serial". For example "2, Sensor, 4660,
                    ' ABC123" later gives devIdx 2 and devPath "ABC123". A blank description
                    ' becomes "unknown".
                    sb.Append(idx.ToString)
                    sb.Append(", ")
                    If (desc.Trim.Length > 0) Then
                        sb.Append(desc.TrimEnd)
                    Else
                        sb.Append("unknown")
                    End If
                    sb.Append(", ")
                    sb.Append(pid.ToString)
                    sb.Append(", ")
                    sb.Append(serial)
                    cboDeviceList.Items.Add(sb.ToString)
                End If
            Next idx
        End If

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ifcSICL.iclose()
    End Sub

    ''' <summary>
    ''' The interface must be initialised and registered for notifications before the first refresh,
    ''' which runs through the same button click as later changes.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ifcSICL = New HID_SICL.HID_SICL.HID_SICL()
        ifcSICL.iinit()
        ifcSICL.RegisterMeForAllNotifications(Me, devNotification)

        devCnt = ifcSICL.idevcount()

        cmdRefreshList.PerformClick()
    End Sub

    Private Sub ifcSICL_DeviceAddedOrRemoved() Handles ifcSICL.DeviceAddedOrRemoved
        cmdRefreshList.PerformClick()
    End Sub

#End Region

#Region " Sensor ID - related code "
    ''' <summary>
    ''' The reset state is devIdx -1 together with a Nothing path.
    ''' </summary>
    Private Sub ResetSelectedIDAndPath()
        devIdx = -1
        devPath = Nothing
    End Sub
    Private Function IDIsReset() As Boolean
        If DevIdIsReset() And DevPathIsReset() Then Return True
        Return False
    End Function
    Private Function DevIdIsReset() As Boolean
        Return devIdx = -1
    End Function
    Private Function DevPathIsReset() As Boolean
        ' In VB, comparing a String to Nothing with = is also true for "", so an empty serial
        ' counts as no path.
        Return If(devPath = Nothing, True, False)
    End Function
    ''' <summary>
    ''' Valid only when both the index and the path are set. Every sensor command checks this first.
    ''' </summary>
    Private Function IDIsValid() As Boolean
        If DevIdIsReset() Or DevPathIsReset() Then Return False
        Return True
    End Function
#End Region

#Region " User Selection - related code "
    Private Sub cboDeviceList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDeviceList.SelectedIndexChanged
        Dim arr As String()

        If (cboDeviceList.Items.Count > 0) Then
            If (cboDeviceList.SelectedIndex >= 0) Then
                arr = cboDeviceList.SelectedItem.ToString.Split(",")
                ' The first field, such as "2", converts implicitly to the Integer index. The
                ' fourth field, the serial, becomes the path used for reads.
                devIdx = arr(LBound(arr))
                devPath = arr(3).Trim

                CheckVersionInfo()

                ' On a firmware version that is too old, the panels are not read and both write
                ' buttons are disabled, so no persona command reaches that sensor.
                If (_versionOk) Then
                    UpdateDefaultInfo()
                    UpdatePersonaInfo()
                Else
                    MessageBox.Show("Version must be 0.99.158 or greater. To use persona assistant, this sensor's firmware must be upgraded.", _
                                    "Persona Assistant",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                    cmdSetPersona.Enabled = False
                    cmdClearPersona.Enabled = False
                    Exit Sub
                End If
                cmdSetPersona.Enabled = True
                cmdClearPersona.Enabled = True
                Exit Sub
            End If
        End If

        ResetSelectedIDAndPath()

        ClearDefaultInfo()
        ClearPersonaInfo()
    End Sub

#End Region

#Region " Update Panels - related code "
    Private Sub ClearDefaultInfo()
        'Default (factory set) information and therefore read-only
        txtDefMfg.Text = Nothing
        txtDefModel.Text = Nothing
        txtDefSN.Text = Nothing
        txtDefFW.Text = Nothing
    End Sub

    Private Sub ClearPersonaInfo()
        txtPersMfg.Text = Nothing
        txtPersModel.Text = Nothing
        txtPersSN.Text = Nothing
        txtPersFW.Text = Nothing
    End Sub
    Private Sub CheckVersionInfo()
        ' The buffer is prefilled with 65535 spaces and passed with its length. Unused space and
        ' NUL padding are trimmed off after the read.
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535
        Dim read As Integer
        Dim mismatch As Integer = 0

        Dim majorversion As Integer = 0
        Dim minorversion As Integer = 0
        Dim sha As Integer = 0

        If Not IDIsValid() Then Exit Sub

        _versionOk = False

        ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_VERSION_INFO), cmds(COMMANDS.GET_VERSION_INFO).Length, 0, bytesSent)
        ifcSICL.iread_path(devPath, response, length, 0, read)   'Read the information back from the sensor

        ' NULs are stripped first, then whitespace, leaving for example "0.99.155_123 Dev".
        _versionString = response.Trim(Chr(&H0)).Trim
        'Expected response:          '0.99.155_123 Dev'
        If (_versionString.Length > 0) Then
            ' That example gives "0", "99" and "155_123 Dev". The third part is split on '_' so
            ' that sha gets 155. Any reply without exactly three dot-separated parts leaves
            ' _versionOk False.
            Dim strArr As String() = _versionString.Split("."c)
            If (strArr.Length = 3) Then
                If IsNumeric(strArr(0)) Then
                    majorversion = CInt(strArr(0))
                End If

                If IsNumeric(strArr(1)) Then
                    minorversion = CInt(strArr(1))
                End If

                Dim strArr2 As String() = strArr(2).Split("_"c)
                If (strArr2.Length > 0) Then
                    If IsNumeric(strArr2(0)) Then
                        sha = CInt(strArr2(0))
                    End If
                End If

                ' Passes for any major version above 0, for 0.x with x above 99, or for 0.99 with
                ' sha at least 158. For example, 0.99.158_12 passes and 0.99.155_123 fails.
                If majorversion > 0 Then
                    _versionOk = True
                ElseIf majorversion = 0 AndAlso minorversion > 99 Then
                    _versionOk = True
                ElseIf majorversion = 0 AndAlso minorversion = 99 AndAlso sha >= 158 Then
                    _versionOk = True
                End If

            End If
        End If
    End Sub

    Private Sub UpdateDefaultInfo()
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535
        Dim read As Integer
        Dim mismatch As Integer = 0

        Dim str As String()

        If Not IDIsValid() Then Exit Sub

        'Manufacturer
        ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_DEFAULT_MANUFACTURER_INFO), cmds(COMMANDS.GET_DEFAULT_MANUFACTURER_INFO).Length, 0, bytesSent)
        ' The manufacturer reply fills the field whole after trimming.
        ifcSICL.iread_path(devPath, response, length, 0, read)   'Read the information back from the sensor
        txtDefMfg.Text = response.Trim(Chr(&H0)).Trim


        'Model
        ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_DEFAULT_MODEL_INFO), cmds(COMMANDS.GET_DEFAULT_MODEL_INFO).Length, 0, bytesSent)
        ifcSICL.iread_path(devPath, response, length, 0, read)   'Read the information back from the sensor
        ' The model reply must hold model, serial and firmware separated by commas. A reply with
        ' fewer fields makes str(1) or str(2) throw.
        str = response.Trim(Chr(&H0)).Trim.Split(",")
        txtDefModel.Text = str(0)
        txtDefSN.Text = str(1)
        txtDefFW.Text = str(2)

    End Sub
    Private Sub UpdatePersonaInfo()
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535
        Dim read As Integer
        Dim str As String()

        If Not IDIsValid() Then Exit Sub

        ' The persona query is sent as "*IDN?", and its reply must carry manufacturer, model,
        ' serial and firmware in that order.
        ifcSICL.iwrite(devIdx, cmds(COMMANDS.GET_ALL_PERSONA_INFO), cmds(COMMANDS.GET_ALL_PERSONA_INFO).Length, 0, bytesSent)
        ifcSICL.iread_path(devPath, response, length, 0, read)   'Read the information back from the sensor
        str = response.Trim(Chr(&H0)).Trim.Split(",")
        txtPersMfg.Text = str(0)
        txtPersModel.Text = str(1)
        txtPersSN.Text = str(2)
        txtPersFW.Text = str(3)

    End Sub
#End Region

#Region " Input Checking "
    ''' <summary>
    ''' An empty string passes because the loop never runs.
    ''' </summary>
    Private Function AllCharactersAreValid(ByVal s As String) As Boolean
        Dim c As Char
        For Each c In s
            If Not AllowedChars.Contains(c) Then Return False
        Next c
        Return True
    End Function
    Private Function AllPersonaStringsAreValid() As Boolean
        ' And is not short-circuiting, so all four fields are checked. Any one bad character makes
        ' the set click return silently.
        If AllCharactersAreValid(txtPersMfg.Text) And _
            AllCharactersAreValid(txtPersModel.Text) And _
            AllCharactersAreValid(txtPersSN.Text) And _
            AllCharactersAreValid(txtPersFW.Text) Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region " Update Sensor - related code "
    Private Sub SetPersonaMfgInfo()
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535
        Dim s As String

        'Manufacturer
        'SYST:PERS:MAN <manufacturerer name as a string>
        s = cmds(COMMANDS.SET_PERSONA_MANUFACTURER_INFO) & " """ & txtPersMfg.Text & """"
        ifcSICL.iwrite(devIdx, s, s.Length, 0, bytesSent)
    End Sub

    Private Sub SetPersonaModelInfo()
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535
        Dim s As String

        'SYST:PERS:MOD <model number as a string>,<sensor's serial number as a string>,<sensor's firmware version number as a string>
        s = cmds(COMMANDS.SET_PERSONA_MODEL_INFO) & " """ & txtPersModel.Text & """,""" & txtPersSN.Text & """,""" & _
            txtPersFW.Text & """"
        ifcSICL.iwrite(devIdx, s, s.Length, 0, bytesSent)

    End Sub

    Private Sub RebootSelectedSensor()
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535
        Dim s As String

        ' The cold boot is written with no reply read. The interface is then closed and
        ' reinitialised before further use.
        s = cmds(COMMANDS.COLD_BOOT)
        ifcSICL.iwrite(devIdx, s, s.Length, 0, bytesSent)

        ifcSICL.iclose()
        ifcSICL.iinit()
    End Sub
#End Region

#Region " User-Clickable Buttons "
    Private Sub cmdUpdatePersona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetPersona.Click

        If Not IDIsValid() Then Exit Sub

        If Not AllPersonaStringsAreValid() Then Exit Sub

        ' Both set commands go out before the reboot, which comes last.
        SetPersonaMfgInfo()
        SetPersonaModelInfo()
        RebootSelectedSensor()
    End Sub

    Private Sub cmdClearPersona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearPersona.Click

        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535

        If Not IDIsValid() Then Exit Sub

        ' Nothing is sent unless the user confirms with OK. Both resets precede the reboot.
        If MessageBox.Show("The persona of the currently selected sensor will be reset to factory values", _
                           "Persona Assistant",
                           MessageBoxButtons.OKCancel) = DialogResult.OK Then

            ifcSICL.iwrite(devIdx, cmds(COMMANDS.RESET_PERSONA_MANUFACTURER_INFO_TO_DEFAULT), cmds(COMMANDS.RESET_PERSONA_MANUFACTURER_INFO_TO_DEFAULT).Length, 0, bytesSent)
            ifcSICL.iwrite(devIdx, cmds(COMMANDS.RESET_PERSONA_MODEL_INFO_TO_DEFAULT), cmds(COMMANDS.RESET_PERSONA_MODEL_INFO_TO_DEFAULT).Length, 0, bytesSent)
            RebootSelectedSensor()

        End If

    End Sub

    Private Sub cmdID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdID.Click
        Dim response As String = New String(" "c, 65535)
        Dim length As Integer = 65535

        If Not IDIsValid() Then Exit Sub

        ' Sends the blink command three times, 250 ms apart, blocking the UI thread for about half
        ' a second.
        ifcSICL.iwrite(devIdx, cmds(COMMANDS.BLINK), cmds(COMMANDS.BLINK).Length, 0, bytesSent)
        System.Threading.Thread.Sleep(250)
        ifcSICL.iwrite(devIdx, cmds(COMMANDS.BLINK), cmds(COMMANDS.BLINK).Length, 0, bytesSent)
        System.Threading.Thread.Sleep(250)
        ifcSICL.iwrite(devIdx, cmds(COMMANDS.BLINK), cmds(COMMANDS.BLINK).Length, 0, bytesSent)

    End Sub

#End Region

    Private Sub cmdPersonaInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPersonaInfo.Click
        ' The relative file name is resolved against the working directory and opened with its
        ' associated application.
        System.Diagnostics.Process.Start("PersonaAssistant.pdf")
    End Sub
End Class
