Option Strict On
Option Explicit On

Public Class frmCallBack
#Region "Properties"
    ''' <summary>
    ''' Until this is set, device-change messages are only passed to the base handler.
    ''' </summary>
    Public HID_SICL_PARENT As Global.HID_SICL.HID_SICL.HID_SICL
#End Region
#Region "Procedures"

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Try
            ' Listen for operating system messages
            ' check only WM_DEVICECHANGE
            ' WM_DEVICECHANGE = &H219

            If Not IsNothing(HID_SICL_PARENT) Then
                If m.Msg = cHIDP.WM_DEVICECHANGE Then
                    Call OnDeviceChange(m)
                End If
            End If
            ' Pass message to base WndProc handler.
            MyBase.WndProc(m)

        Catch ex As Exception
            Call DisplayException(Name, ex, False)
            ' Rethrowing means an exception raised here skips MyBase.WndProc for this message.
            Throw
        End Try

    End Sub


    Friend Sub OnDeviceChange(ByVal m As Message)

        ' retrieve the device event 
        If IsNothing(HID_SICL_PARENT) Then
            ' do nothing - class no longer exists
        Else
            Try

                ' Debug output only; it is compiled out of release builds.
                Debug.WriteLine(m.Msg.ToString & vbTab & m.WParam.ToString & vbTab & m.LParam.ToString)
                '' look for DBT_DEVICEARRIVAL = &H8000,  DBT_DEVICEREMOVECOMPLETE = &H8004 , DBT_DEVNODES_CHANGED =&H7
                If (m.WParam.ToInt32 = cHIDP.DBT_DEVICEARRIVAL Or m.WParam.ToInt32 = cHIDP.DBT_DEVICEREMOVECOMPLETE Or m.WParam.ToInt32 = cHIDP.DBT_DEVNODES_CHANGED) Then
                    ' Any of these three codes triggers the same refresh; all other WParam codes
                    ' are ignored.
                    Call HID_SICL_PARENT.DeviceChanged()
                End If

            Catch ex As Exception
                Call DisplayException(Name, ex, False)
                Throw
            End Try
        End If

    End Sub
#End Region
End Class
