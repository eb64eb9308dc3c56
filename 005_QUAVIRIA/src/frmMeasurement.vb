' An MDI child window that pairs an incident and a reflected measurement source, derives one value
' from each fresh pair of their readings, and draws it as text scaled to fill the window. Sensors
' are attached through the IncidentSensor and ReflectedSensor properties, which hook both sources
' to the single NewData handler. NewData waits under a lock until both sources have reported since
' the last calculation, then computes the value for the selected measurement type, raises NewData1
' to listeners such as the logger, and stores the formatted string that DrawMeasurement paints.
' Docked strip heights are summed once on Shown and kept out of the drawing area. Closing sets a
' shutdown flag and unhooks the sources, so later readings return at once.
#Region "Imports"

Imports System.Threading

#End Region ' Imports

Public Class frmMeasurement
#Region "Declarations"
    Implements IMeasurementSink
    Implements IMeasurementWindow


    Private Const POINTS_PER_INCH As Double = 72.0                                      ' Points per inch
    Private Const INCHES_PER_POINT As Double = 1 / POINTS_PER_INCH                      ' Inches per point
    ''' <summary>
    ''' Indexed by the numeric value of the selected measurement type, so the entry order must match
    ''' that enumeration's order.
    ''' </summary>
    Friend measurementDescriptions() As String = {"Ref Coeff", "VSWR", "Return Loss", "Mismatch Loss", "Gain", "Loss"}
    ''' <summary>
    ''' A value of -1 means no number yet; SetText takes one from frmMain.NextDummyId the first time
    ''' it runs, and it then stays fixed for the title.
    ''' </summary>
    Friend windowIndex As Integer = -1                                                  ' Index of derived measurement window
    ''' <summary>
    ''' This 10 point font is only a measuring reference; DrawMeasurement multiplies its fit ratio
    ''' by 10 because of this size.
    ''' </summary>
    Private stdFont As Drawing.Font = New Drawing.Font("Lucida Console", 10)            ' Font to draw with
    Private val As Double = Rnd() * 100
    ''' <summary>
    ''' Both offsets are summed by CalculateOffsets from the heights of docked strips and panels and
    ''' are kept out of the drawing rectangle.
    ''' </summary>
    Private t_DockingOffset As Double = 0.0                                              ' To account for docked
    Private b_DockingOffset As Double = 0.0                                             ' bottom toolbar

    Private drawingRect As Drawing.RectangleF                                           ' Rectangle into which we draw
    ''' <summary>
    ''' When True, the next DrawMeasurement resizes the window to fit the text instead of drawing,
    ''' then resets this flag to False.
    ''' </summary>
    Private OptimizeSize As Boolean = False
    ''' <summary>
    ''' Indexed like measurementDescriptions; the first two positions add no unit and the other four
    ''' append " dB".
    ''' </summary>
    Private UnitStrings() As String = {"", "", " dB", " dB", " dB", " dB"}              ' unit string array

    Private Const MAX_FONT_SIZE As Long = 50                                            ' Largest font to size with
    Private Const MIN_FONT_SIZE As Long = 15                                            ' Smallest font to size with
    Private Const FONT_INCR As Long = 5                                                 ' Candidate font size increments
    Private currFontSize As Long = 26                                                   ' last calculated font size
    ''' <summary>
    ''' Records which axis set the font size, so the optimize step resizes only the other axis.
    ''' </summary>
    Private Enum LIMITING_DIMENSION                                                     ' Which aspect of the drawing frame limits the 
        WIDTH                                                                           ' draing font size
        HEIGHT
    End Enum


#End Region ' Declarations

#Region "IMeasurementWindow"
    Private Event NewData1 As IMeasurementWindow.NewDataEventHandler Implements IMeasurementWindow.NewData

    Private _initLocation As Point
    ''' <summary>
    ''' Incremented before each raise, so the first event carries 1 and the count keeps rising for
    ''' the life of the window.
    ''' </summary>
    Private _newDataIdx As Integer = 0

#End Region ' IMeasurementWindow

#Region "Construction"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend Sub ShutMeDown()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The value must convert to a Point; it is applied as the form location when the form is first
    ''' shown.
    ''' </summary>
    Friend WriteOnly Property InitialLocation() As Object
        Set(ByVal value As Object)
            Me._initLocation = value
        End Set
    End Property

#End Region ' Construction

#Region "Source Management"

    ' Here's what the window can send
    Private _measurementType As TypesOfMeasurements = TypesOfMeasurements.VSWR

    ''' <summary>
    ''' Last computed result; a pair that yields dashes leaves it unchanged, so the event for that
    ''' pair still carries the previous value.
    ''' </summary>
    Private _mvalue As Double

    ' Sensors setting the Thru or reflected value will be assigned here
    Private _incidentSensor As IMeasurementSource = Nothing
    ''' <summary>
    ''' Each flag is set when its sensor reports and cleared after a calculation, so a value is
    ''' computed only once both sides have fresh readings.
    ''' </summary>
    Private _blnNewIncidentValue As Boolean = False
    Private _reflectedSensor As IMeasurementSource = Nothing
    Private _blnNewReflectedValue As Boolean = False

    Private _incident_dBm As Double

    ' Thru reported reflected from "thru module", otherwise measured reflected coeff
    Private _reflected_dBm As Single

    ' Data logger
    Private _measurementLogger As frmMeasurementLogger

    ''' <summary>
    ''' Lock object that makes NewData run one reading at a time, since both sensors deliver into
    ''' the same handler.
    ''' </summary>
    Private slObject As New Object
    Private _shuttingDown As Boolean = False
    ''' <summary>
    ''' Last formatted string to draw; while it is empty, DrawMeasurement returns without drawing.
    ''' </summary>
    Private strToPost As String = ""
    Private drawFont As Drawing.Font = Nothing
    Private drawFontSize As Integer
    Friend Property IncidentSensor() As IMeasurementSource
        Get
            Return Me._incidentSensor
        End Get
        Set(ByVal value As IMeasurementSource)

            ' The old sensor is unhooked before the new one is hooked, so reassigning a sensor
            ' never leaves two subscriptions to NewData.
            If Not IsNothing(Me._incidentSensor) Then _
                RemoveHandler Me._incidentSensor.NewData, AddressOf Me.NewData

            Me._incidentSensor = value

            If IsNothing(Me._incidentSensor) Then
                lblIncidentSensor.Text = "------"
                lblIncidentSensor.Visible = False
            Else
                AddHandler Me._incidentSensor.NewData, AddressOf Me.NewData

                lblIncidentSensor.Text = Me._incidentSensor.SN
                lblIncidentSensor.Visible = True
            End If
            Me.SetText()
        End Set
    End Property

    ' Property to allow assignment of the Thru sensor
    Friend Property ReflectedSensor() As IMeasurementSource
        Get
            Return Me._reflectedSensor
        End Get
        Set(ByVal value As IMeasurementSource)
            ' Same pattern as IncidentSensor: unhook the old sensor, hook the new one, and show or
            ' hide its serial-number label.
            If Not IsNothing(Me._reflectedSensor) Then _
                RemoveHandler Me._reflectedSensor.NewData, AddressOf Me.NewData

            Me._reflectedSensor = value
            If IsNothing(Me._reflectedSensor) Then
                lblReflectedSensor.Text = "------"
                lblReflectedSensor.Visible = False
            Else
                AddHandler Me._reflectedSensor.NewData, AddressOf Me.NewData

                lblReflectedSensor.Text = Me._reflectedSensor.SN
                lblReflectedSensor.Visible = True
            End If
            Me.SetText()
        End Set
    End Property

    ''' <summary>
    ''' Matches by serial number, not by reference; if the same source fills both slots, both are
    ''' cleared, and clearing through the properties also unhooks NewData.
    ''' </summary>
    Public Sub RemoveSource(ByVal source As IMeasurementSource) _
    Implements IMeasurementSink.RemoveSource


        If Not IsNothing(Me._incidentSensor) Then
            If source.SN = Me._incidentSensor.SN Then Me.IncidentSensor = Nothing
        End If

        If Not IsNothing(Me._reflectedSensor) Then
            If source.SN = Me._reflectedSensor.SN Then Me.ReflectedSensor = Nothing
        End If
        Call Me.SetText()

    End Sub

    ''' <summary>
    ''' Does nothing; sources reach this window only through the two sensor properties.
    ''' </summary>
    Public Sub AddSource(ByVal source As IMeasurementSource) _
    Implements IMeasurementSink.AddSource

    End Sub

    Private Sub mnuReflectedSensor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReflectedSensor.Click
        Dim frmMain As frmMain = CType(Me.MdiParent, frmMain)

        ' The current sensor is detached before the MDI parent is asked to choose, so no readings
        ' from it arrive during the selection.
        Me.ReflectedSensor = Nothing
        frmMain.SelectMeasurementReflectedSensor(Me)
        Me.SetText()

    End Sub

    Private Sub mnuIncidentSensor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIncidentSensor.Click
        Dim frmMain As frmMain = CType(Me.MdiParent, frmMain)

        Me.IncidentSensor = Nothing
        frmMain.SelectMeasurementIncidentSensor(Me)
        Me.SetText()

    End Sub
    ''' <summary>
    ''' Keyed by serial number: both sensors must be assigned and their numbers must differ, or
    ''' Collection.Add throws on a null reference or a duplicate key.
    ''' </summary>
    Public Function Sources() As Collection Implements IMeasurementSink.Sources
        Dim ourSources As New Collection

        ourSources.Add(Me._reflectedSensor, Me._reflectedSensor.SN)
        ourSources.Add(Me._incidentSensor, Me._incidentSensor.SN)

        Return ourSources
    End Function

#End Region ' Source Management

#Region "Incoming Data"
    Private Sub CalculateNewDrawingRectangle()
        Dim tmp As Drawing.Size = Me.ClientSize

        ' The rectangle starts below the top strips and loses both offsets plus 2 pixels; a
        ' 300x120 client with offsets of 25 and 22 gives (0, 25, 300, 71).
        Me.drawingRect = New Drawing.RectangleF(0, Me.t_DockingOffset, tmp.Width, tmp.Height - Me.t_DockingOffset - Me.b_DockingOffset - 2)
    End Sub

    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSink.NewData
        Dim blnNoValue As Boolean
        Dim deltaLoss As Double
        Dim incidentWatts As Double
        Dim mvalue As Double
        Dim reflectedWatts As Double
        Dim retLoss As Double
        Dim str_Value As String
        Dim strValue As String
        Dim VSWR As Double

        If _shuttingDown Then Return
        ' Readings are ignored until both sensors are assigned, because a value needs both sides.
        If IsNothing(Me._reflectedSensor) Then Return
        If IsNothing(_incidentSensor) Then Return

        SyncLock Me.slObject
            ' The source is identified by serial number; a reading from a source matching neither
            ' slot sets no flag and so triggers no calculation.
            If source.SN = Me._reflectedSensor.SN Then
                Me._blnNewReflectedValue = True
                Me._reflected_dBm = CSng(value)
            ElseIf source.SN = Me._incidentSensor.SN Then
                Me._blnNewIncidentValue = True
                Me._incident_dBm = value
            End If

            If Me._blnNewIncidentValue And Me._blnNewReflectedValue Then
                str_Value = Nothing
                blnNoValue = False
                Me._blnNewIncidentValue = False
                Me._blnNewReflectedValue = False

                ' only calculat something if
                If Not (Double.IsInfinity(Me._reflected_dBm) Or Double.IsInfinity(Me._incident_dBm)) Then
                    Select Case Me._measurementType
                        Case TypesOfMeasurements.REFL_COEFF
                            If Me._incident_dBm > Me._reflected_dBm Then
                                ' dBm is turned into watts as 0.001 * 10^(dBm/10), so 10 dBm gives
                                ' 0.01 W and -10 dBm gives 0.0001 W.
                                incidentWatts = 0.001 * (10 ^ (Me._incident_dBm / 10))
                                reflectedWatts = 0.001 * (10 ^ (Me._reflected_dBm / 10))
                                ' sqrt(1 - (Pi - Pr)/Pi) reduces to sqrt(Pr/Pi); with 0.01 W and
                                ' 0.0001 W the ratio is 0.01, giving 0.1. A reflected level at or
                                ' above the incident level shows dashes instead.
                                mvalue = Math.Sqrt(1 - (incidentWatts - reflectedWatts) / incidentWatts)
                                Me._mvalue = mvalue
                            Else
                                str_Value = "---.---" & UnitStrings(Me._measurementType)
                                blnNoValue = True
                            End If
                        Case TypesOfMeasurements.VSWR
                            If Me._incident_dBm > Me._reflected_dBm Then
                                incidentWatts = 0.001 * (10 ^ (Me._incident_dBm / 10))
                                reflectedWatts = 0.001 * (10 ^ (Me._reflected_dBm / 10))
                                retLoss = Math.Sqrt(1 - (incidentWatts - reflectedWatts) / incidentWatts)
                                ' VSWR is (1 + c)/(1 - c) for the coefficient c held in retLoss; c
                                ' = 0.1 gives 1.1/0.9, about 1.222.
                                VSWR = (1 + retLoss) / (1 - retLoss)
                                Me._mvalue = VSWR
                            Else
                                str_Value = "---.---" & UnitStrings(Me._measurementType)
                                blnNoValue = True
                            End If
                        Case TypesOfMeasurements.RTN_LOSS
                            ' A plain dB difference with no ordering check; -10 and -30 dBm give
                            ' 20 dB, and a higher reflected level gives a negative result.
                            Me._mvalue = Me._incident_dBm - Me._reflected_dBm           ' Both are negative numbers!
                        Case TypesOfMeasurements.MISMATCH_LOSS
                            If Me._incident_dBm > Me._reflected_dBm Then
                                incidentWatts = 0.001 * (10 ^ (Me._incident_dBm / 10))
                                reflectedWatts = 0.001 * (10 ^ (Me._reflected_dBm / 10))
                                ' 10*log10(Pi/(Pi - Pr)); with Pr/Pi = 0.01 this is
                                ' 10*log10(1/0.99), about 0.044 dB.
                                deltaLoss = 10 * Math.Log10(incidentWatts / (incidentWatts - reflectedWatts))
                                Me._mvalue = deltaLoss
                            Else
                                str_Value = "---.---" & UnitStrings(Me._measurementType)
                                blnNoValue = True
                            End If
                        Case TypesOfMeasurements.Gain
                            Me._mvalue = Me._reflected_dBm - Me._incident_dBm
                        Case TypesOfMeasurements.Loss
                            Me._mvalue = Me._incident_dBm - Me._reflected_dBm
                    End Select

                    If Not blnNoValue Then
                        ' F3 is right-aligned in eight characters, so 1.222 becomes "   1.222",
                        ' and the unit is appended after it.
                        strValue = String.Format("{0,8}", Me._mvalue.ToString("F3"))
                        str_Value = str_Value & strValue
                        str_Value = str_Value & UnitStrings(Me._measurementType)
                    End If

                    ' Exceptions thrown by event handlers are only written to debug output, so the
                    ' display still updates.
                    Try
                        _newDataIdx += 1
                        RaiseEvent NewData1(Me, Me._measurementType, Me._incidentSensor.SN, Me.ReflectedSensor.SN, Me._mvalue, _newDataIdx)
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try

                Else
                    str_Value = "---.---" & UnitStrings(Me._measurementType)
                End If

                ' While the window is minimized the string is not stored, so after it is restored
                ' the older value shows until the next pair arrives.
                If Me.WindowState <> Windows.Forms.FormWindowState.Minimized Then
                    Me.strToPost = str_Value

                    DrawMeasurement()
                End If
            End If

        End SyncLock
    End Sub

    ''' <summary>
    ''' Measures the text in the 10 point reference font and scales it by the ratio of drawing area
    ''' to text along the tighter axis. For example, text 200x15 in a 300x71 area fills 0.667 of the
    ''' width and 0.211 of the height, so width limits and the size is 300/200*10 = 15.
    ''' </summary>
    Private Sub DrawMeasurement()
        Dim g As Drawing.Graphics = Me.CreateGraphics
        ' create a font size pt that fits width
        Dim limiter As frmMeasurement.LIMITING_DIMENSION
        Dim nominalMeasure As SizeF
        Dim calculatedMeasure As SizeF
        Dim erase_brush As New SolidBrush(Color.FromKnownColor(KnownColor.Control))

        If Me.strToPost.Length <= 0 Then
            g.Dispose()
            erase_brush.Dispose()
            Return
        End If


        Call CalculateNewDrawingRectangle()
        nominalMeasure = g.MeasureString(Me.strToPost, Me.stdFont)

        If nominalMeasure.Width / Me.drawingRect.Width > nominalMeasure.Height / Me.drawingRect.Height Then
            Me.drawFontSize = CInt((Me.drawingRect.Width / nominalMeasure.Width) * 10)
            limiter = LIMITING_DIMENSION.WIDTH
        Else
            Me.drawFontSize = CInt((Me.drawingRect.Height / nominalMeasure.Height) * 10)
            limiter = LIMITING_DIMENSION.HEIGHT

        End If

        ' Sizes below 8 are raised to 8, so in a very small window the text may be clipped.
        If Me.drawFontSize < 8 Then Me.drawFontSize = 8
        ' A new font is built on every draw, and the previous one is disposed first so fonts do
        ' not pile up.
        If Not IsNothing(Me.drawFont) Then Me.drawFont.Dispose()
        Me.drawFont = New Drawing.Font("Lucida Console", Me.drawFontSize)

        If Me.OptimizeSize Then
            ' we want to re-shape this, then run again with OptimizeSize = false
            Me.OptimizeSize = False


            calculatedMeasure = g.MeasureString(Me.strToPost, Me.drawFont)
            ' If width set the size, only the height changes to fit the text plus the docked
            ' strips; otherwise only the width changes to match the measured text.
            If limiter = frmMeasurement.LIMITING_DIMENSION.WIDTH Then
                Me.ClientSize = New Size(ClientRectangle.Width, CInt(calculatedMeasure.Height + Me.t_DockingOffset + Me.b_DockingOffset))
            Else
                Me.ClientSize = New Size(CInt(calculatedMeasure.Width), ClientRectangle.Height)
            End If
        Else

            ' The whole client area is cleared with the control color first, because each draw
            ' paints over the previous text directly.
            g.FillRectangle(erase_brush, Me.ClientRectangle)

            g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            g.DrawString(Me.strToPost, drawFont, Brushes.Black, drawingRect.Location)
        End If
        g.Dispose()
        erase_brush.Dispose()
    End Sub

    Private Sub frmMeasurement_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Call DrawMeasurement()
    End Sub

#End Region ' Incoming Data

#Region "Forms Manipulation (Changing Type of Measurement and Closing)"

    Private Sub frmMeasurement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' True is written into a boxed copy and then copied back, so _shuttingDown ends up True
        ' and any later NewData returns at once.
        Dim pointer As Object = _shuttingDown

        Thread.VolatileWrite(pointer, True)
        _shuttingDown = CBool(pointer)

        If Not IsNothing(Me._incidentSensor) Then _
            RemoveHandler Me._incidentSensor.NewData, AddressOf Me.NewData

        If Not IsNothing(Me._reflectedSensor) Then _
            RemoveHandler Me._reflectedSensor.NewData, AddressOf Me.NewData

        If Not IsNothing(Me._measurementLogger) Then _
            Me._measurementLogger.RemoveSource(Me)

        If Not IsNothing(Me.drawFont) Then Me.drawFont.Dispose()

    End Sub


    ''' <summary>
    ''' Heights are added to the current offsets rather than replacing them, so this must run only
    ''' once; it runs from Shown.
    ''' </summary>
    Private Sub CalculateOffsets()
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            If (TypeOf ctrl Is MenuStrip) Or _
                (TypeOf ctrl Is ToolStrip) Or _
                (TypeOf ctrl Is StatusStrip) Or _
                (TypeOf ctrl Is Panel) Then

                If ctrl.Dock = DockStyle.Top Then
                    t_DockingOffset = t_DockingOffset + ctrl.Height
                ElseIf ctrl.Dock = DockStyle.Bottom Then
                    b_DockingOffset = b_DockingOffset + ctrl.Height
                End If
            End If
        Next ctrl

    End Sub

    Private Sub SetText()
        Dim incidentString As String = "Unassigned"
        Dim reflectedString As String = "Unassigned"

        ' The index is assigned once and then reused for every later title update.
        If Me.windowIndex < 0 Then
            Me.windowIndex = frmMain.NextDummyId
        End If

        If Not IsNothing(Me._incidentSensor) Then
            incidentString = Me._incidentSensor.SN
        End If

        If Not IsNothing(Me._reflectedSensor) Then
            reflectedString = Me._reflectedSensor.SN
        End If


        ' Derived Measurements [#]: incident power meter SN, reflected (thru) power meter SN
        Me.Text = "Derived Measurements [" & Me.windowIndex & "]: " & incidentString & ", " & reflectedString
    End Sub


    ''' <summary>
    ''' The location, title and docking offsets are all set here, before the offsets are needed for
    ''' drawing.
    ''' </summary>
    Private Sub frmMeasurement_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Location = _initLocation
        SetText()
        CalculateOffsets()

    End Sub

#End Region ' Closing and resizing measurement window
    Public Event Disconnect As IMeasurementWindow.DisconnectEventHandler Implements IMeasurementWindow.Disconnect

    Public ReadOnly Property Identity() As frmMeasurement Implements IMeasurementWindow.Identity
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' One handler serves every measurement-type item; its Tag holds the numeric type. The new type
    ''' applies from the next reading pair onward, since nothing is recalculated here.
    ''' </summary>
    Private Sub VSWRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VSWRToolStripMenuItem.Click, ReturnLossToolStripMenuItem.Click, MismatchLossToolStripMenuItem.Click, GainToolStripMenuItem.Click, LossToolStripMenuItem.Click, VSWRToolStripMenuItem1.Click
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuItem As ToolStripMenuItem

        ' Wipe out all check marks, then set the one we just selected
        For Each menuItem In Me.mnuMeasType.DropDownItems
            menuItem.Checked = False
        Next
        tsmi.Checked = True

        Me._measurementType = CInt(tsmi.Tag)

        Me.ToolStripLabel2.Text = Me.measurementDescriptions(Me._measurementType) & ": "
        Me.mnuSetup.Enabled = True
    End Sub

    Private Sub OptWidthToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptWidthToolStripButton.Click
        ' Refresh leads to Paint, which calls DrawMeasurement, and that call does the one-time
        ' resize.
        Me.OptimizeSize = True
        Me.Refresh()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Any earlier logger drops this window first, so only the newest logger stays registered
        ' with it.
        If Not IsNothing(Me._measurementLogger) Then CType(Me._measurementLogger, IDerivedMeasurementSink).RemoveSource(Me)
        Me._measurementLogger = New frmMeasurementLogger
        Me._measurementLogger.MdiParent = frmMain

        Me._measurementLogger.AddSource(Me)

        Me._measurementLogger.StartPosition = FormStartPosition.WindowsDefaultLocation
        Me._measurementLogger.Show()
    End Sub

End Class
