Imports System.IO
Imports QUAVIRIA
Imports Xunit

' frmMain as the program makes it (the My.Forms default instance, shown), against the stand-in
' sensors, whose settings file (HIDSIM_FILE) each test writes. The selection dialog is modal, so a
' timer answers it while the code under test waits in ShowDialog.
Public Class MainFormTests
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "QUAVIRIA.MainForm.hidsim")

    Shared Sub Sensors(serials As String)
        File.WriteAllText(Settings, "HIDSIM_COUNT=" & If(serials = "", 0, serials.Split(","c).Length) & vbLf & "HIDSIM_SERIALS=" & serials & vbLf)
        SensorWindowTests.Pump(800) ' the stand-in looks for changes every half second
    End Sub

    ' Starts frmMain with these sensors present; at start it offers them and answer picks.
    Shared Function Start(serials As String, answer As Action(Of dlgSensorSelection)) As frmMain
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        Sensors(serials)
        Dim m As frmMain = Global.QUAVIRIA.My.MyProject.Forms.frmMain
        SensorWindowTests.Answering(answer, Sub() m.Show())
        Application.DoEvents()
        Return m
    End Function

    Shared Sub Pick(d As dlgSensorSelection, ParamArray sns() As String)
        For Each item As ListViewItem In d.lv.Items
            If sns.Contains(item.SubItems(1).Text) Then
                If d.lv.CheckBoxes Then item.Checked = True Else item.Selected = True
            End If
        Next
        d.OK_Button.PerformClick()
    End Sub

    Shared Function Cancel(d As dlgSensorSelection) As Integer
        Cancel = d.lv.Items.Count
        d.Cancel_Button.PerformClick()
    End Function

    ' A simulated sensor as frmMain's tool button opens it. Its serial is 999 and Rnd's 0 to 100:
    ' one that drew the serial of another open one is closed (its node dropped) and drawn again.
    Shared Function OpenSim(m As frmMain) As frmSimSensor
        m.tsbSimSensor.PerformClick()
        Dim s = m.MdiChildren.OfType(Of frmSimSensor).Last
        If m.MdiChildren.OfType(Of frmSimSensor).Count(Function(o) o.SN = s.SN) = 1 Then Return s
        s.Close()
        m.RefreshDeviceList(False)
        Return OpenSim(m)
    End Function

    Shared Function Serials(tv As TreeView) As String
        Return String.Join(",", tv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Nodes(NODES.SNSR_SERIAL_NUMBER_NODE).Text))
    End Function

    <Fact>
    Sub StartOffersTheSensorsFoundAndOpensAWindowForEachChosen()
        Dim offered As String = Nothing
        Using m = Start("QM0001,QM0002", Sub(d)
                                              offered = String.Join(",", d.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & " " & i.SubItems(1).Text))
                                              d.cmdSelectAll.PerformClick()
                                              d.OK_Button.PerformClick()
                                          End Sub)
            Assert.Equal("1 QM0001,2 QM0002", offered)
            Dim node = m.tvDevices.Nodes(1)
            Assert.Equal({"2", "QM0002"}, {node.Nodes(NODES.SNSR_IDX_NODE).Text, node.Nodes(NODES.SNSR_SERIAL_NUMBER_NODE).Text})
            Assert.Contains("qm0002", node.Nodes(NODES.SNSR_PATH_NODE).Text)
            Assert.Equal({"QM0001", "QM0002"}, m.MdiChildren.OfType(Of frmSensor).Select(Function(f) f.SN))
        End Using
    End Sub

    <Fact>
    Sub ASimulatedSensorOpensWithNoDeviceInTheTreeAndMeasuresItsPower()
        Using m = Start("", Nothing)
            Dim sim = OpenSim(m)
            Assert.Equal("999", sim.SN.Substring(0, 3))
            Assert.Equal(sim.SN, Serials(m.tvDevices))
            Dim readings = SensorWindowTests.Readings(sim, 3, Sub() DirectCast(m.PropertyPageObject, CSimSensorState).SimulatedPower = -30, 3000)
            Assert.InRange(readings.Last, -30.6, -29.4) ' 1 dB peak to peak
        End Using
    End Sub

    <Fact>
    Sub ClosingTheLastSensorWindowRefreshesTheDeviceList()
        Using m = Start("QM0101,QM0102", Sub(d) Pick(d, "QM0101", "QM0102"))
            m.tvDevices.Nodes.Clear()
            Dim sensors = m.MdiChildren.OfType(Of frmSensor).ToArray
            sensors(0).Close()
            Assert.Equal("", Serials(m.tvDevices)) ' another sensor window is still open
            sensors(1).Close()
            Assert.Equal("QM0101,QM0102", Serials(m.tvDevices))
        End Using
    End Sub

    <Fact>
    Sub ASensorUnpluggedLeavesTheTreeAndSimulatedSensorsStay()
        Using m = Start("QM0201,QM0202", AddressOf Cancel)
            Dim sim = OpenSim(m)
            Assert.Equal("QM0201,QM0202," & sim.SN, Serials(m.tvDevices))
            Sensors("QM0201")
            Assert.Equal("QM0201," & sim.SN, Serials(m.tvDevices))
        End Using
    End Sub

    ' A sensor unplugged: its window stops measuring, the other sensor's window measures on.
    <Fact>
    Sub ASensorUnpluggedStopsItsWindowAndTheOtherMeasuresOn()
        Using m = Start("QM0301,QM0302", Sub(d) Pick(d, "QM0301", "QM0302"))
            Dim windows = m.MdiChildren.OfType(Of frmSensor).ToArray
            SensorWindowTests.Pump(2000)
            Sensors("QM0301")
            SensorWindowTests.Pump(3000)
            Assert.Empty(SensorWindowTests.Readings(windows(1), 1, Sub() Return, 1500))
            Assert.NotEmpty(SensorWindowTests.Readings(windows(0), 2, Sub() Return))
        End Using
    End Sub

    ' Derived measurements and loggers pick among the open sensor windows; Cancel leaves none.
    <Fact>
    Sub MeasurementAndLoggerSensorsArePickedAmongTheOpenWindows()
        Using m = Start("", Nothing)
            Dim sim1 = OpenSim(m), sim2 = OpenSim(m)
            Dim meas As New frmMeasurement
            Dim rows As Integer, multi As Boolean = True
            SensorWindowTests.Answering(Of dlgSensorSelection)(Sub(d)
                          rows = d.lv.Items.Count : multi = d.lv.MultiSelect
                          Pick(d, sim2.SN)
                      End Sub, Sub() m.SelectMeasurementIncidentSensor(meas))
            Assert.Equal(2, rows)
            Assert.False(multi)
            Assert.Same(sim2, meas.IncidentSensor)
            SensorWindowTests.Answering(Of dlgSensorSelection)(AddressOf Cancel, Sub() m.SelectMeasurementReflectedSensor(meas))
            Assert.Null(meas.ReflectedSensor)

            Dim logger As New frmLogger With {.MdiParent = m}
            logger.Show()
            Dim preselected As String = Nothing
            SensorWindowTests.Answering(Of dlgSensorSelection)(Sub(d)
                          preselected = d.lv.SelectedItems(0).SubItems(1).Text
                          Pick(d, sim2.SN)
                      End Sub, Sub() m.ReDoSensors(logger, sim1.SN & vbTab))
            Assert.Equal(sim1.SN, preselected)
            Assert.Equal({sim1.SN, sim2.SN}, logger.Sources.Cast(Of IMeasurementSource).Select(Function(s) s.SN))
        End Using
    End Sub
End Class
