''' <summary>
''' The MDI main window: the device tree, the property grid that follows the active window, and
''' the tool strip. At start it offers the sensors found and opens a window for each one chosen;
''' the tool strip opens a simulated sensor.
''' </summary>
Public Class frmMain

    Private _dummyId As Integer = 0
    Private WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ifcSICL = New HID_SICL.HID_SICL.HID_SICL()
        ifcSICL.iinit()
    End Sub

    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ifcSICL.iclose()
    End Sub

    ''' <summary>
    ''' At start the sensors found are offered, and a sensor window opens for each one checked.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RefreshDeviceList(True)
        If tvDevices.Nodes.Count > 0 Then
            Dim dlg As New dlgSensorSelection
            dlg.StartingUp = True
            dlg.parentForm = Me
            dlg.TV = tvDevices
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim SNs() As String = dlg.CheckedSerialNumbers
                For Each tn As TreeNode In tvDevices.Nodes
                    If Array.IndexOf(SNs, tn.Nodes(NODES.SNSR_SERIAL_NUMBER_NODE).Text) >= 0 Then
                        Dim frm As New frmSensor
                        frm.MdiParent = Me
                        frm.SensorIdentity = tn
                        frm.Show()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A sensor plugged in or unplugged stops every sensor window (devChange), rebuilds the device
    ''' tree and restarts the windows whose sensor is still in it.
    ''' </summary>
    Private Sub ifcSICL_DeviceAddedOrRemoved() Handles ifcSICL.DeviceAddedOrRemoved
        Dim windows() As frmSensor = Me.MdiChildren.OfType(Of frmSensor).ToArray
        For Each frm As frmSensor In windows
            frm.devChange()
        Next
        RefreshDeviceList(False)
        For Each frm As frmSensor In windows
            If tvDevices.Nodes.Cast(Of TreeNode).Any(Function(tn) tn.Nodes(NODES.SNSR_SERIAL_NUMBER_NODE).Text = frm.devSN) Then frm.RestartMeasurements()
        Next
    End Sub

    ''' <summary>
    ''' The object the property grid shows (a sensor state, a strip chart control, a UOP control).
    ''' </summary>
    Friend Property PropertyPageObject() As Object
        Get
            Return pg.SelectedObject
        End Get
        Set(ByVal value As Object)
            pg.SelectedObject = value
        End Set
    End Property

    ''' <summary>
    ''' Names the window whose properties the grid shows.
    ''' </summary>
    Friend Sub PropertyPageObjectName(ByVal name As String)
        lblPropertyPageObjectName.Text = name
    End Sub

    ''' <summary>
    ''' A number for the title of each new sink window ("Logger [3]: ..."), counting from 1.
    ''' </summary>
    Friend Function NextDummyId() As Integer
        _dummyId += 1
        Return _dummyId
    End Function

    ''' <summary>
    ''' Rebuilds the device tree: one node per sensor with the children index, serial, address
    ''' and path (Globals.NODES); open simulated sensors are put back, so the selection dialog finds
    ''' them among the open windows. startingUp is True at start and when the last sensor window
    ''' closes; the tree is rebuilt the same way.
    ''' </summary>
    Friend Sub RefreshDeviceList(ByVal startingUp As Boolean)
        Dim sn As String = Nothing
        Dim addr As Integer
        Dim path As String = Nothing

        tvDevices.Nodes.Clear()
        If ifcSICL.irefresh() Then
            For idx As Integer = 1 To ifcSICL.idevcount()
                If ifcSICL.idevinfo(idx, sn, addr, path) Then
                    AddSensorNode(sn, idx, sn, addr, path)
                End If
            Next
        End If

        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmSimSensor Then
                Dim f As frmSimSensor = DirectCast(frm, frmSimSensor)
                tvDevices.Nodes.Add(f.SensorIdentity)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a device node whose children are, in the order of Globals.NODES, the index, serial
    ''' number, address and path.
    ''' </summary>
    Private Function AddSensorNode(ByVal name As String, ByVal idx As Integer, ByVal sn As String, ByVal addr As Integer, ByVal path As String) As TreeNode
        Dim tn As TreeNode = tvDevices.Nodes.Add(name)
        tn.Nodes.Add(NODE_STRINGS(NODES.SNSR_IDX_NODE), idx.ToString)
        tn.Nodes.Add(NODE_STRINGS(NODES.SNSR_SERIAL_NUMBER_NODE), sn)
        tn.Nodes.Add(NODE_STRINGS(NODES.SNSR_ADDRESS_NODE), addr.ToString)
        tn.Nodes.Add(NODE_STRINGS(NODES.SNSR_PATH_NODE), path)
        Return tn
    End Function

    ''' <summary>
    ''' Opens a simulated sensor, which needs no device, and lists it in the device tree.
    ''' </summary>
    Private Sub tsbSimSensor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSimSensor.Click
        Dim frm As New frmSimSensor
        frm._ID = New CSensorID
        Dim sn As String = frm.SetSN()
        frm.SensorIdentity = AddSensorNode("Sim_" & sn.Substring(3, 3), frm._ID.Index, sn, frm._ID.Addr, frm._ID.Path)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>
    ''' Offers the open sensor windows, one to be chosen; returns it, or Nothing.
    ''' </summary>
    Private Function SelectOneSensor() As IMeasurementSource
        Dim dlg As New dlgSensorSelection
        dlg.parentForm = Me
        dlg.TV = tvDevices
        dlg.SingleSelectionOnly()
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso dlg.SelectedCount > 0 Then
            Return OpenSensor(dlg.SelectedSerialNumber)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The open sensor window (frmSensor or frmSimSensor) with this serial number, or Nothing.
    ''' </summary>
    Private Function OpenSensor(ByVal sn As String) As IMeasurementSource
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmSensor OrElse TypeOf frm Is frmSimSensor Then
                If DirectCast(frm, IMeasurementSource).SN = sn Then Return DirectCast(frm, IMeasurementSource)
            End If
        Next
        Return Nothing
    End Function

    Friend Sub SelectMeasurementIncidentSensor(ByVal frm As frmMeasurement)
        frm.IncidentSensor = SelectOneSensor()
    End Sub

    Friend Sub SelectMeasurementReflectedSensor(ByVal frm As frmMeasurement)
        frm.ReflectedSensor = SelectOneSensor()
    End Sub

    ''' <summary>
    ''' Lets the user pick again the sensors that feed a logger; sns holds the current serial
    ''' numbers, each followed by a tab.
    ''' </summary>
    Friend Sub ReDoSensors(ByVal frm As frmLogger, ByVal sns As String)
        Dim dlg As New dlgSensorSelection
        dlg.parentForm = Me
        dlg.TV = tvDevices
        dlg.NoCheckBoxes()
        dlg.PreselectTheseSNs = sns
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            frm.ClearAllDataSources()
            For Each sn As String In dlg.SelectedSerialNumbers
                Dim source As IMeasurementSource = OpenSensor(sn)
                If Not IsNothing(source) Then frm.AddSource(source)
            Next
        End If
    End Sub

End Class
