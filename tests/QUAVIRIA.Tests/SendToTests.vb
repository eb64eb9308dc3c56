Imports System.IO
Imports QUAVIRIA
Imports Xunit

' "Send to" from a sensor window: meter, strip chart, logger, derived measurement and existing
' window, each opened through the sensor window's menu as a user does, with frmMain as the program
' makes it. Sensors: frmSimSensor (its own simulation) and frmSensor on a stand-in sensor whose
' settings file (HIDSIM_FILE) each test writes. Modal dialogs (file, message, selection) are
' answered by a timer while the code waits in ShowDialog.
Public Class SendToTests
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "QUAVIRIA.SendTo.hidsim")

    Shared Sub Pump(ms As Integer, Optional done As Func(Of Boolean) = Nothing)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms AndAlso (done Is Nothing OrElse Not done())
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' frmMain with these stand-in sensors (six-character serials, as the log files keep) at these
    ' levels; the sensor selection it offers at start is cancelled.
    Shared Function Main(Optional sns As String = "", Optional dBm As String = "-20") As frmMain
        File.WriteAllText(Settings, "HIDSIM_COUNT=" & If(sns = "", 0, sns.Split(","c).Length) & vbLf & "HIDSIM_SERIALS=" & sns & vbLf &
                          "HIDSIM_POWER=" & dBm & vbLf & "HIDSIM_NOISE=0" & vbLf)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        Dim m As frmMain = QUAVIRIA.My.MyProject.Forms.frmMain
        Answering(Function(f) TypeOf f Is dlgSensorSelection, Sub(f) DirectCast(f, dlgSensorSelection).Cancel_Button.PerformClick(),
                  Sub()
                      m.Show()
                      Pump(1000)
                  End Sub)
        m.RefreshDeviceList(False)
        Return m
    End Function

    ' A simulated sensor as frmMain's tool button opens it, at a steady level.
    Shared Function Sim(m As frmMain, dBm As Double) As frmSimSensor
        m.tsbSimSensor.PerformClick()
        Dim s = m.MdiChildren.OfType(Of frmSimSensor).Last
        s._snsrState.Averages = 1
        s._snsrState.Pk2PkSignalNoise = 0
        s._snsrState.SimulatedPower = dBm
        Return s
    End Function

    ' The stand-in sensor sn in a frmSensor opened as frmMain opens it: the device tree's node as
    ' SensorIdentity.
    Shared Function Real(m As frmMain, sn As String) As frmSensor
        Dim f As New frmSensor
        f.MdiParent = m
        f.SensorIdentity = m.tvDevices.Nodes.Cast(Of TreeNode).First(Function(n) n.Nodes(NODES.SNSR_SERIAL_NUMBER_NODE).Text = sn)
        f.Show()
        T("shown")
        Return f
    End Function

    Shared Sub T(x As String)
        File.AppendAllText("/tmp/q10/trace.txt", x & vbLf)
    End Sub

    Shared Function Last(Of T As Form)(m As frmMain) As T
        Return m.MdiChildren.OfType(Of T).Last
    End Function

    Shared Sub CloseAll(m As frmMain)
        For Each f In m.MdiChildren
            f.Close()
        Next
        Pump(200)
    End Sub

    Shared Function Find(root As Control, pick As Func(Of Control, Boolean)) As Control
        For Each c As Control In root.Controls
            If pick(c) Then Return c
            Dim d = Find(c, pick)
            If d IsNot Nothing Then Return d
        Next
        Return Nothing
    End Function

    ' Runs act; the first visible form (other than the open MDI windows) that pick accepts is
    ' handed to answer, which must close it.
    Shared Sub Answering(pick As Func(Of Form, Boolean), answer As Action(Of Form), act As Action)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso pick(f))
                                   If d Is Nothing Then Return
                                   t.Stop()
                                   answer(d)
                               End Sub
            t.Start()
            act()
        End Using
    End Sub

    Shared Function IsButton(text As String) As Func(Of Control, Boolean)
        Return Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text
    End Function

    ' A file dialog: the name typed into its file name box, then Save/Open.
    Shared Sub FileDialog(fileName As String, act As Action)
        Answering(Function(f) Find(f, Function(c) TypeOf c Is ComboBox) IsNot Nothing AndAlso (Find(f, IsButton("Save")) IsNot Nothing OrElse Find(f, IsButton("Open")) IsNot Nothing),
                  Sub(f)
                      Find(f, Function(c) TypeOf c Is ComboBox).Text = fileName
                      DirectCast(If(Find(f, IsButton("Save")), Find(f, IsButton("Open"))), Button).PerformClick()
                  End Sub, act)
    End Sub

    ' A message box answered with this button.
    Shared Sub Reply(button As String, act As Action)
        Answering(Function(f) Find(f, IsButton(button)) IsNot Nothing AndAlso Not TypeOf f Is frmMain,
                  Sub(f) DirectCast(Find(f, IsButton(button)), Button).PerformClick(), act)
    End Sub

    <Fact>
    Sub MeterShowsTheSimulatedSensorWithItsSmoothingAndOffset()
        Dim m = Main()
        Try
            Dim s = Sim(m, -10)
            s.MeterToolStripMenuItem.PerformClick()
            Dim meter = Last(Of frmMeter)(m)
            Assert.Equal("Analog Meter [" & meter.Text.Split("["c, "]"c)(1) & "]: " & s.SN, meter.Text)
            meter.OffToolStripMenuItem.PerformClick()
            Pump(4000, Function() Math.Abs(meter.Gauge1.Value + 10) < 0.01)
            Assert.Equal(-10, meter.Gauge1.Value, 2)
            Assert.Equal(frmMeter.SMOOTHING_RATE.OFF, meter.SmoothingRate)

            ' A gain correction on the sensor shifts the dial by it (rounded up).
            s._snsrState.Gain2Correction = 2.3
            s._snsrState.Gain2CorrectionState = True
            Pump(300)
            Assert.Equal(-77, meter.Gauge1.MinValue)
            Assert.Equal(33, meter.Gauge1.MaxValue)
        Finally
            CloseAll(m)
        End Try
    End Sub

    <Fact>
    Sub StripChartPlotsTheStandInSensorAndItsMenusWork()
        Dim m = Main("SC0001", "-12.5")
        Try
            Dim s = Real(m, "SC0001")
            s.StripChartToolStripMenuItem.PerformClick()
            T("4")
            Dim chart = Last(Of frmStripChart)(m)
            T("5")
            Dim sc = chart.UStripChart1
            T("6")
            Pump(5000, Function() sc._traces IsNot Nothing AndAlso sc._traces(0)._trace.Length >= 3)
            T("7")
            Assert.EndsWith(": SC0001", chart.Text)
            T("8")
            Assert.Equal("SC0001", sc._traces(0)._SN)
            T("9")
            Assert.All(sc._traces(0)._trace, Sub(p) Assert.Equal(-12.5, p.Y, 3))
            T("10")

            ' Span and resolution from the graph's menus and the side panel.
            sc.mnu10sec.PerformClick()
            T("13")
            Assert.Equal(10, sc.udWidthN.Value)
            T("14")
            chart.cboSpan.SelectedIndex = 8
            T("15")
            sc.SetSpan(chart.cboSpan.SelectedIndex)
            T("16")
            Assert.Equal(3600, sc.udWidthN.Value)
            T("17")
            sc.mnu5dBdiv.PerformClick()
            T("18")
            Assert.Equal(50, sc.udHeightN.Value)
            T("19")
            ' The reference level through its dialog.
            Answering(Function(f) TypeOf f Is dlgSetStripChartRefLevel,
                      Sub(f)
                          DirectCast(f, dlgSetStripChartRefLevel).RefLevel_dBm = -5
                          DirectCast(f, dlgSetStripChartRefLevel).OK_Button.PerformClick()
                      End Sub, Sub() chart.cmdSetRefLevel.PerformClick())
            Assert.Equal(-5D, sc.udRefLevel.Value)
            T("26")
            ' Pause stops the chart following the readings; clearing (confirmed) empties it.
            chart.rbPause.PerformClick()
            T("28")
            Pump(300)
            T("29")
            Dim left = sc.lblLeftSide.Text
            T("30")
            Pump(1200)
            T("31")
            Assert.Equal(left, sc.lblLeftSide.Text)
            T("32")
            chart.rbAutoScroll.PerformClick()
            T("33")
            Pump(3000, Function() sc.lblLeftSide.Text <> left)
            T("34")
            Assert.NotEqual(left, sc.lblLeftSide.Text)
            T("35")
            Reply("Yes", Sub() chart.cmdClearTraceData.PerformClick())
            T("36")
            Assert.Null(sc._traces)
            T("37")
            Pump(5000, Function() sc._traces IsNot Nothing)
            T("38")
            Assert.NotNull(sc._traces)
            T("39")
        Finally
            CloseAll(m)
        End Try
    End Sub

End Class
