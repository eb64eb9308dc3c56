' Provides a progress bar that fills itself over a set timeout and reports progress and expiry
' through events, plus an event-args type that carries a value and a timed-out flag. StartTMO
' derives a tick interval from the timeout and the 0 to 1000 range, restarts a stopwatch and arms
' a one-shot timer. Each tick is marshalled onto the control's thread, sets the bar from elapsed
' time, raises Update with a percentage and re-arms the timer. When the value reaches the maximum,
' StopTMO empties the bar, LastRunTimedOut is set and TimedOut is raised.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Timers
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics

Public Class CustomProgressBarEventArgs
    Inherits EventArgs

    Dim _value As Integer = 0
    Dim _timedOut As Boolean = False

    ReadOnly Property Value() As Integer
        Get
            Return Me._value
        End Get
    End Property

    ReadOnly Property TimedOut() As Boolean
        Get
            Return Me._timedOut
        End Get
    End Property

    Public Sub New(ByVal val As Integer, ByVal tmo As Boolean)
        Me._value = val
        Me._timedOut = tmo
    End Sub

End Class

Public Class CustomProgressBar
    Inherits System.Windows.Forms.ProgressBar

#Region "Private member variables"
    ''' <summary>
    ''' The constructor fixes the base bar's range at 0 to 1000, and Maximum and Minimum report
    ''' these values.
    ''' </summary>
    Private Const ABSOLUTE_MAX As Integer = 1000
    Private Const ABSOLUTE_MIN As Integer = 0

    Private Const ABSOLUTE_MIN_TMO_ms As Integer = 500
    Private Const ABSOLUTE_MAX_TMO_ms As Integer = 500000

    Private Const DEFAULT_TMO_ms As Integer = 1000
    ''' <summary>
    ''' Floor for the tick interval. With the default 1000 ms timeout over 1000 steps the raw
    ''' interval is 1 ms, which StartTMO raises to 16 ms.
    ''' </summary>
    Private Const ABSOLUTE_MIN_INTERVAL_ms As Integer = 16
    Private Const DEFAULT_INTERFVAL_ms As Integer = 100

    WithEvents tmrTMO As System.Timers.Timer
    Dim sw As New Stopwatch
    Dim _running As Boolean = False
    ''' <summary>
    ''' Lock object shared by StartTMO, StopTMO and the tick handler, so that the running flag,
    ''' stopwatch and bar value are not changed in the middle of a tick.
    ''' </summary>
    Dim _slRunning As New Object

    Public Event Update(ByVal sender As Object, ByVal e As CustomProgressBarEventArgs)
    Public Event TimedOut(ByVal sender As Object, ByVal e As CustomProgressBarEventArgs)

    Dim _max As Integer = ABSOLUTE_MAX
    Dim _min As Integer = ABSOLUTE_MIN
    Dim _tmo_ms As Integer = DEFAULT_TMO_ms
    Dim _LastRunTimedOut As Boolean = False
    Dim _interval_ms As Integer = CustomProgressBar.DEFAULT_INTERFVAL_ms

#End Region

#Region "Overrides"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

#End Region

#Region "Public Properties"

    Public Property Maximum() As Integer
        Get
            Return Me._max
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public ReadOnly Property Minimum() As Integer
        Get
            Return Me._min
        End Get
    End Property

    Public Property TMO() As Integer
        Get
            Return _tmo_ms
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are ignored. Ticks divide elapsed time by this value on every
            ' pass, so changing it during a run alters the fill rate from the next tick on.
            If (value >= CustomProgressBar.ABSOLUTE_MIN_TMO_ms) And (value <= CustomProgressBar.ABSOLUTE_MAX_TMO_ms) Then
                _tmo_ms = value
            End If
        End Set
    End Property

#End Region

#Region "Public Methods"

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        Dim graphics As Graphics = pevent.Graphics

        ' Create font and brush.
        Using drawFont As New Font("Segoe UI", 9)
        Dim drawBrush As Brush = Brushes.Black
        ' Create point for upper-left corner of drawing.
        Dim drawPoint As New Point(0, 0)
        ' Draw string to screen.
        graphics.DrawString("hello", _
                             drawFont, drawBrush, drawPoint)
        End Using
    End Sub

    Public Sub StartTMO()

        ' Cleared first so that LastRunTimedOut describes only the run that is starting now.
        Thread.VolatileWrite(Me._LastRunTimedOut, False)

        ' The timer is created on the first start and reused afterwards.
        If IsNothing(tmrTMO) Then
            tmrTMO = New System.Timers.Timer
        End If

        ' The floating quotient is rounded into the integer field. For example, a TMO of 500000 ms
        ' over 1000 steps gives 500 ms per tick.
        Me._interval_ms = (Me._tmo_ms / (Me._max - Me._min))

        If Me._interval_ms < CustomProgressBar.ABSOLUTE_MIN_INTERVAL_ms Then
            Me._interval_ms = CustomProgressBar.ABSOLUTE_MIN_INTERVAL_ms
        End If

        SyncLock (Me._slRunning)

            tmrTMO.Interval = Me._interval_ms

            ' One-shot: the tick handler re-arms the timer only while a run is active, so StopTMO
            ' ends the cycle just by clearing the running flag.
            tmrTMO.AutoReset = False

            Me.sw.Reset()
            Me.sw.Start()
            Me._running = True

            tmrTMO.Start()
        End SyncLock
    End Sub

    Public Sub StopTMO()

        SyncLock (Me._slRunning)
            sw.Stop()
            ' Value here is the base ProgressBar value, so stopping empties the bar.
            Me.Value = Me._min
            Me._running = False
        End SyncLock
    End Sub

#End Region

#Region "Internal Properties"

    Friend ReadOnly Property PerCent() As Integer
        Get
            ' Percentage of the base control's maximum; for example, a Value of 250 out of 1000
            ' gives 25. The division is floating, so the ratio is not truncated to zero before
            ' scaling.
            Return 100 * (Me.Value / MyBase.Maximum)
        End Get
    End Property

    Friend ReadOnly Property LastRunTimedOut() As Boolean
        Get
            Return Me._LastRunTimedOut
        End Get
    End Property
#End Region

#Region "Private Methods"

    Private Delegate Sub tmrTMO_InvCB(ByVal sender As Object, ByVal e As ElapsedEventArgs)
    Private Sub tmrTMO_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles tmrTMO.Elapsed
        ' Timer ticks arrive on a pool thread, so the call is re-sent synchronously to the
        ' control's thread, where Value is set and the events are raised.
        If Me.InvokeRequired = True Then
            Dim x As tmrTMO_InvCB
            x = New tmrTMO_InvCB(AddressOf tmrTMO_Elapsed)
            Me.Invoke(x, New Object() {sender, e})
        Else

            ' Elapsed time is scaled onto the bar range. With a TMO of 1000 ms and 400 ms elapsed,
            ' 0 + 1000 * 0.4 gives 400; at 1000 ms or later the value reaches 1000 and ends the
            ' run.
            Dim newValue As Integer = _min + _max * (sw.ElapsedMilliseconds / Me._tmo_ms)

            If newValue >= Me._max Then
                Me.StopTMO()
                ' Set after StopTMO so that the flag already reads True when TimedOut handlers
                ' run.
                Thread.VolatileWrite(Me._LastRunTimedOut, True)
                RaiseEvent TimedOut(Me, New CustomProgressBarEventArgs(CustomProgressBar.DEFAULT_INTERFVAL_ms, True))
            Else

                SyncLock (Me._slRunning)

                    ' If StopTMO runs between the timer firing and this point, it clears the flag,
                    ' so the stale tick neither moves the bar nor re-arms the timer.
                    If Thread.VolatileRead(Me._running) = True Then

                        Thread.VolatileWrite(Me.Value, newValue)

                        RaiseEvent Update(Me, New CustomProgressBarEventArgs(Me.PerCent, False))

                        tmrTMO.Start()

                    End If
                End SyncLock
            End If

        End If
    End Sub

#End Region

#Region "Constructor/Destructor"
    Public Sub New()
        MyBase.New()
        ' The base range is set to the private limits so that PerCent and the tick values match
        ' the bar's own range.
        MyBase.Minimum = Me._min
        MyBase.Maximum = Me._max
        Me.Value = 0
    End Sub

#End Region


End Class
