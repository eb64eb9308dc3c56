Imports Microsoft.Win32.SafeHandles
''' <summary>
''' These fields are shared by the whole module. Capabilities is overwritten on every
''' GetDeviceCapabilities call, so it only describes the device queried last.
''' </summary>
Module modGlobal

    '
    ' These variables need to be Public so they may be accessed by modDeviceManager and frmCallback.vb.
    '
    Public deviceNotificationHandle As IntPtr
    Public devBroadcastDeviceInterfaceBuffer As IntPtr

    ' Name of this module; used in error messages to show the error's source.
    Public Const HID_MODULE_NAME As String = "Hid"

    ' Determines whether to output messages and exceptions to the
    ' application's message window:
    Public PostToAppMsgWindow As Boolean = True

    ' Determines whether to output Debug.Print statements regarding
    ' program status and errors:
    Public PostToAppDbgWindow As Boolean = True

    ' For setting up and handling device notifications:
    Public callBackFrm As New frmCallBack()

    ' Details about the devices's capabilities.
    Public Capabilities As HIDP_CAPS

    ' Details about the device.
    Public DeviceAttributes As HIDD_ATTRIBUTES

    ''' <summary>
    ''' Reads the last error left by a platform call. Call it straight after the failing call,
    ''' before any other platform call can replace that error.
    ''' </summary>
    Public Function ResultOfAPICall(ByRef sourceName As String) As String

        ' The buffer holds 129 characters while FormatMessage is given a size of 128, which leaves
        ' one spare slot for the terminating null.
        Dim resultText As New String(Chr(0), 129) ' size for return string

        '
        ' Allocate an array of characters:
        '
        Dim nullChar As String = Chr(13) & Chr(13) & Chr(10) & Chr(0)
        ' These are the characters to trim. System messages end in CR LF and the unused tail of
        ' the buffer is nulls, and TrimEnd strips any mix of them from the end.
        Dim sArray() As Char = nullChar.ToCharArray

        '
        ' Get API call win32 formated result.
        '
        Dim lastError As Integer = Runtime.InteropServices.Marshal.GetLastWin32Error
        ' The message comes from the system message table, so the source argument is not used and
        ' is passed as 0.
        Dim dwFlags As Integer = FORMAT_MESSAGE_FROM_SYSTEM

        '
        ' Get the message for the error code:
        '
        Dim sizeReturned As Integer = 0
        Dim SourceString As Long = 0
        ' A language ID of 0 lets the system choose the message language.
        Dim langid As Integer = 0
        sizeReturned = FormatMessage( _
           dwFlags, _
           SourceString, _
           lastError, _
           langid, _
           resultText, _
           128, _
           0)

        ' Trim the resultText so it doesn't contain the null(s) from the API call:
        resultText = resultText.TrimEnd(sArray)
        ' Example output: "Exception--> Hid; 5; Result = Access is denied." followed by CR LF.
        Return "Exception--> " & sourceName & "; " & lastError.ToString & _
            "; Result = " & resultText & vbCrLf
    End Function
    ''' <summary>
    ''' IIf evaluates both branches, so callName.Trim always runs. Passing Nothing for callName
    ''' throws here. Example: "Success  --&gt; Hid: HidD_GetFeature".
    ''' </summary>
    Public Sub DisplaySuccess(ByRef sourceName As String, Optional ByRef callName As String = "")
        Dim outString As String = "Success  --> " & sourceName.Trim & _
                                IIf(callName.Trim = "", Nothing, ": " & callName.Trim) & vbCrLf

        If PostToAppMsgWindow Then
        End If
        ' Debug.Write only runs in builds with DEBUG defined and only shows when a listener is
        ' attached.
        If PostToAppDbgWindow Then
            ' Display message in Immediate dbgWindow.
            Debug.Write(outString)
        End If
    End Sub

    Public Sub DisplayException(ByVal sourceName As String, _
                        Optional ByVal e As Exception = Nothing, _
                        Optional ByVal postAsMessageBox As Boolean = False)

        ' Centralize error messages by writing them to the immediate debug window.
        ' This makes it easier, and more manageable to change how exceptions are
        ' handled, and reduces the clutter of try...catch statements.
        ' IMPORTANT: Because technical details are included in Exception error messages,
        '            it's recommended to post them only during development. If not
        '            removed, these messages can be captured by an attacker for exploitation.
        Dim message As String
        Dim caption As String = "Unexpected Exception"
        ' When no exception is given, the text is built from the last platform error instead. Call
        ' it without e only right after a failed API call.
        If Not IsNothing(e) Then
            ' TargetSite is Nothing for an exception that was never thrown. In that case the short
            ' form is used, with no method name or stack trace.
            If IsNothing(e.TargetSite) Then
                ' In VB a String compared to Nothing is also equal when empty, so both "" and
                ' Nothing fall back to e.Source.
                message = "Message  --> " & e.Message & _
                    "; Module: " & IIf(sourceName = Nothing, e.Source, sourceName) & vbCrLf
            Else
                message = "Exception--> " & e.Message & _
                    "; Module: " & IIf(sourceName = Nothing, e.Source, sourceName) & vbCrLf & _
                    "                 Method: " & e.TargetSite.Name & vbCrLf & _
                    "                 Location: " & e.StackTrace & vbCrLf
            End If
        Else
            ' Display current value of API GetLastError(), system error code and
            ' corresponding system error message.
            message = ResultOfAPICall(sourceName)
        End If

        If postAsMessageBox Then
        End If

        If PostToAppMsgWindow Then
        End If
        If PostToAppDbgWindow Then
            Debug.Write(message)
        End If
    End Sub

    Public Sub DisplayMessage(ByVal msg As String, Optional ByVal postAsMessageBox As Boolean = False)

        ' Centralize message posting by writing them to the immediate debug window.
        ' This makes it easier, and more manageable to change how messages are
        ' handled, and reduces the clutter of try...catch statements.
        ' IMPORTANT: Because technical details are included in Exception error messages,
        '            it's recommended to post them only during development. If not
        '            removed, these messages can be captured by an attacker for exploitation.
        Dim message As String
        Dim caption As String = "Message"
        message = "Message  --> " & msg & vbCrLf

        If postAsMessageBox Then
        End If

        If PostToAppMsgWindow Then
        End If
        If PostToAppDbgWindow Then
            Debug.Write(message)
        End If
    End Sub

    ''' <summary>
    ''' The full array length is passed as the report size, and byte 0 carries the report ID.
    ''' </summary>
    Public Function GetFeatureReport(ByVal hidHandle As SafeFileHandle, _
      ByRef inFeatureReportBuffer() As Byte) As Boolean
        ' ***
        ' API function: HidD_GetFeature
        ' Attempts to read a Feature report from the device.
        ' Requires:
        ' A handle to an open device
        ' A pointer to a buffer containing the report ID and report 
        ' A ByRef to an empty buffer, including a byte for the report ID. The
        ' report ID is 0 if the device does not use numbered reports.
        ' Returns: 
        ' True on success, False on failure.
        ' ***
        Try
            Dim success As Boolean

            ' ***
            '  API function
            ' ***
            success = HidD_GetFeature(hidHandle, inFeatureReportBuffer, _
                inFeatureReportBuffer.Length)
            Debug.Print("HidD_GetFeature success = " & success)

            Return success

        Catch ex As Exception
            ' Errors are logged and then rethrown, so callers still see the exception. A False
            ' return only means the API call itself failed.
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    Public Function GetInputReportViaControlTransfer(ByVal hidHandle As SafeFileHandle, _
        ByRef inputReportBuffer() As Byte) As Boolean
        ' ***
        ' API function: HidD_GetInputReport
        ' Attempts to read an Input report from the device using a control transfer.
        ' Supported under Windows XP and later only.
        ' Requires:
        ' A handle to an open device
        ' Returns: 
        ' True on success, False on failure.
        ' ***
        Try

            ' ***
            '  API function
            '
            '  Windows XP and later only
            ' ***
            GetInputReportViaControlTransfer = _
              HidD_GetInputReport(hidHandle, inputReportBuffer, inputReportBuffer.Length)

            ' The function name holds the return value. It is assigned above, before it is printed
            ' here.
            Debug.Print("HidD_GetInputReport success = " & _
                GetInputReportViaControlTransfer)
        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    Public Function SendFeatureReport(ByVal hidHandle As SafeFileHandle, _
     ByVal outFeatureReportBuffer() As Byte) As Boolean
        ' ***
        ' API function: HidD_SetFeature
        ' Attempts to send a Feature report to the device.
        ' Requires:
        ' A handle to an open device
        ' A pointer to a buffer containing the report ID and report data
        ' The size of the output report, in bytes, including the report ID byte
        ' (is byte 0 if the device does not use numbered reports).
        ' SendFeatureReport = True on success, False on failure.
        ' ***
        Try
            Dim success As Boolean

            ' ***
            '  API function
            ' ***
            success = HidD_SetFeature(hidHandle, outFeatureReportBuffer, _
                outFeatureReportBuffer.Length)

            Debug.Print("HidD_SetFeature success = " & success)

            Return success

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try

    End Function

    Public Function SendOutputReportViaControlTransfer(ByVal hidHandle As SafeFileHandle, _
        ByVal outputReportBuffer() As Byte) As Boolean
        ' ***
        ' API function: HidD_SetOutputReport
        ' Attempts to send an Output report to the device using a control transfer.
        ' Supported under Windows XP and later only.
        ' Requires:
        ' A handle to an open device
        ' A pointer to a buffer containing the report ID and report data
        ' The size of the output report, in bytes, including the report ID byte
        ' (is byte 0 if the device does not use numbered reports).
        ' SendOutputReportViaControlTransfer = True on success, False on failure.
        ' ***
        Try

            ' ***
            '  API function
            '
            '  Windows XP and later only
            ' ***
            SendOutputReportViaControlTransfer = HidD_SetOutputReport(hidHandle, outputReportBuffer(0), outputReportBuffer.Length)

            Debug.Print("HidD_SetOutputReport success = " & SendOutputReportViaControlTransfer)
        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' This discards queued Input reports, so the next read returns a report that arrives after
    ''' this call.
    ''' </summary>
    Public Function FlushQueue(ByVal hidHandle As SafeFileHandle) As Boolean
        ' ***
        ' API function: HidD_FlushQueue
        ' Removes any Input reports waiting in the buffer.
        ' Parameters:
        ' a handle to the device.
        ' Returns:
        ' True on success, False on failure.
        ' ***

        Try

            ' ***
            '  API function
            ' ***
            FlushQueue = HidD_FlushQueue(hidHandle)

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This fills the module-wide Capabilities and also returns it. If an exception occurs it is
    ''' rethrown after the Finally block, and nothing is returned.
    ''' </summary>
    Public Function GetDeviceCapabilities(ByVal hidHandle As SafeFileHandle) As HIDP_CAPS
        ' ***
        ' API function: HidP_GetCaps
        ' 
        ' Find out a device's capabilities.
        ' For standard devices such as joysticks, you can find out the specific
        ' capabilities of the device.
        ' For a custom device where the software knows what the device is capable of,
        ' this call may be unneeded.
        '
        ' Requires:
        ' a handle to the device
        ' Returns:
        ' The HIDP_CAPS structure filled in by the API.
        ' ***

        Dim preparsedData As IntPtr
        Dim result As Integer
        Dim success As Boolean
        Dim valueCaps() As Byte
        Try
            success = HidD_GetPreparsedData(hidHandle, preparsedData)
            ' ***
            ' API function: 
            ' HidP_GetCaps
            ' 
            ' find out a device's capabilities.
            ' ***
            result = HidP_GetCaps(preparsedData, Capabilities)

            ' ***
            ' API function: 
            ' HidP_GetValueCaps
            ' 
            ' find out a device's capabilities.
            ' ***
            If (result <> 0) Then
                ' With zero input value caps, ReDim to -1 gives an empty array.
                Dim vcSize As Integer = Capabilities.NumberInputValueCaps ' How many value caps?
                ReDim valueCaps(vcSize - 1) ' Give valueCaps our array
                result = HidP_GetValueCaps(HidP_Input, valueCaps, vcSize, preparsedData) ' Retrieve the ValueCaps

                result = HidP_GetValueCaps(HidP_Input, valueCaps, vcSize, preparsedData) ' Retrieve the ValueCaps
            End If

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        Finally
            ' ***
            ' API function: 
            ' HidD_FreePreparsedData
            ' frees the buffer reserved by HidP_GetPreparsedData
            ' ***
            If (preparsedData <> IntPtr.Zero) Then
                success = HidD_FreePreparsedData(preparsedData)
            End If
        End Try

        Return Capabilities
    End Function

    Public Function GetHidUsage(ByVal MyCapabilities As HIDP_CAPS) As String
        Dim deviceUsage As Integer
        Dim hidUsage As String = ""
        Try
            ' The usage page goes in the high byte and the usage in the low byte. Example: page 1,
            ' usage 2 gives &H102 = 258 (mouse), and page 1, usage 6 gives &H106 (keyboard).
            deviceUsage = (MyCapabilities.UsagePage * 256) + MyCapabilities.Usage

            ' Any other usage leaves the result as "".
            If deviceUsage = Convert.ToInt32(&H102) Then hidUsage = "mouse"
            If deviceUsage = Convert.ToInt32(&H106) Then hidUsage = "keyboard"

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
        Return hidUsage
    End Function

    Public Function GetNumberOfInputBuffers(ByVal hidDeviceObject As SafeFileHandle, ByRef numberOfInputBuffers As Integer) As Boolean
        ' ***
        ' API function: HidD_GetNumInputBuffers
        '
        ' Returns number of input reports in the internal input report buffer.
        ' Requires:
        ' A handle to a HID object.
        ' Returns:
        ' True on success, False on failure.
        ' ***
        Try

            ' On Windows 98 Gold the count is not queried; 2 is reported and the call counts as a
            ' success.
            If Not IsWindows98Gold() Then

                ' ***
                '  API function
                ' ***
                GetNumberOfInputBuffers = HidD_GetNumInputBuffers(hidDeviceObject, numberOfInputBuffers)
            Else
                numberOfInputBuffers = 2
                GetNumberOfInputBuffers = True
            End If

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    Public Function SetNumberOfInputBuffers(ByVal hidDeviceObject As SafeFileHandle, ByVal numberBuffers As Integer) As Boolean
        ' ***
        ' API function: HidD_SetNumInputBuffers
        ' 
        ' Sets the number of input reports the API can store.
        ' This function is not supported by Windows 98 Gold.
        ' ***
        Try

            If Not IsWindows98Gold() Then
                ' ***
                '  API function
                ' ***
                SetNumberOfInputBuffers = HidD_SetNumInputBuffers(hidDeviceObject, numberBuffers)
            Else
                Return False
            End If

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try
    End Function

    Public Function IsWindowsXpOrLater() As Boolean
        ' ***
        ' OperatingSystem class method: Version
        ' Get the operating system information.
        ' Source: Environment.OSVersion.Version Property
        ' ***
        Try

            Dim osInfo As OperatingSystem = Environment.OSVersion
            ' Version("5.1") has an undefined build. Version 5.1.2600 therefore compares greater
            ' than it and counts as XP or later, while 5.0 does not.
            Dim XP As New System.Version("5.1") ' Represents Windows XP
            If osInfo.Version >= XP Then
                ' operating system is Windows XP or later
                Debug.Write("The OS is Windows XP or later.")
                Return True
            Else
                ' operating system is earlier than XP
                Debug.Write("The OS is earlier than Windows XP.")
                Return False
            End If

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try

    End Function

    Public Function IsWindows98Gold() As Boolean
        ' ***
        ' OperatingSystem class method: Version
        ' Get the operating system information.
        ' Source: Environment.OSVersion.Version Property
        ' ***
        Try
            Dim osInfo As OperatingSystem = Environment.OSVersion
            ' Any version below 4.10.2183 counts as 98 Gold, for example 4.10.1998. A 5.x or 6.x
            ' version returns False. Every call also posts a message.
            Dim gold As New System.Version("4.10.2183") ' Represents Windows 98 Gold
            If osInfo.Version < gold Then
                ' operating system is Windows 98 Gold
                DisplayMessage("The OS is Windows 98 Gold.")
                Return True
            Else
                ' operating system is more recent than Windows 98 Gold
                DisplayMessage("The OS is more recent than Windows 98 Gold.")
                Return False
            End If

        Catch ex As Exception
            DisplayException(HID_MODULE_NAME, ex)
            Throw
        End Try

    End Function

    Public Sub RegisterAllDevices()
        Dim did1 As DeviceID
        Dim i As Integer
        ' The collection is 1-based, so the index runs from 1 to Count. Each item must be a
        ' DeviceID or the CType fails.
        If colDeviceID.Count > 0 Then
            For i = 1 To colDeviceID.Count
                did1 = CType(colDeviceID(i), DeviceID)
                ' The device's notification handle is passed ByRef so it can be stored with that
                ' device for later unregistering.
                RegisterForDeviceNotifications(did1.Path, callBackFrm.Handle, HIDGUID, did1.DeviceNotificationHandle)
            Next i
        End If
    End Sub

    Public Sub UnregisterAllDevices()
        Dim did1 As DeviceID
        Dim i As Integer
        If colDeviceID.Count > 0 Then
            For i = 1 To colDeviceID.Count
                did1 = CType(colDeviceID(i), DeviceID)
                UnregisterDeviceNotification(did1.DeviceNotificationHandle)
            Next i
        End If
    End Sub

    Friend Function RegisterForDeviceNotifications( _
        ByVal devicePathName As String, _
        ByVal formHandle As IntPtr, _
        ByVal classGuid As Guid, _
        ByRef deviceNotificationHandle As IntPtr) As Boolean
        ' A function to register to receive device notifications.

        ' Requires:
        '   devicePathName - the path name of a device.

        ' Returns:
        '   True.

        ' Remarks:
        ' DEV_BROADCAST_DEVICEINTERFACE is a structure used with
        ' the function RegisterDeviceNotification.

        ' However, DeviceInterfaceClass has different structures
        ' when used to request and receive notifications.

        ' The design of DEV_BROADCAST_DEVICEINTERFACE assumes
        ' #Define UNICODE, which is not always set. This version is
        ' designed to work with ANSI.

        Dim deviceInterface As DEV_BROADCAST_DEVICEINTERFACE

        Return True

    End Function

    Friend Sub StopReceivingDeviceNotifications( _
       ByVal deviceNotificationHandle As IntPtr)

    End Sub

End Module
