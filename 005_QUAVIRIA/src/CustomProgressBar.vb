' Drives a ProgressBar as a countdown for a timeout. StartTMO starts a stopwatch and a one-shot
' System.Timers.Timer; each tick marshals to the UI thread, sets the bar from the elapsed fraction
' of TMO and restarts the timer. Once the elapsed time reaches TMO, the bar is stopped,
' LastRunTimedOut becomes True and TimedOut fires; before that, each tick raises Update with the
' percentage. StopTMO and the tick share the _slRunning lock, so a stop ends further restarts. An
' optional childProgressBar mirrors the percentage.
Imports System
Imports System.Timers
Imports System.Windows.Forms

Public Class CustomProgressBar
    Inherits ProgressBar

#Region " TMO Support "        'timeout support

    Const ABSOLUTE_MAX As Integer = 1000
    Const ABSOLUTE_MIN As Integer = 0
    Const ABSOLUTE_MIN_TMO_ms As Integer = 500
    Const ABSOLUTE_MAX_TMO_ms As Integer = 500000
    Const DEFAULT_TMO_ms As Integer = 1000        'default time out in ms
    Const ABSOLUTE_MIN_INTERVAL_ms As Integer = 16          'cannot change progress bar faster than 60 Hz
    Const DEFAULT_INTERFVAL_ms As Integer = 100             '10 Hz ms update rate

    Private WithEvents tmrTMO As System.Timers.Timer
    Private sw As New System.Diagnostics.Stopwatch
    Private _running As Boolean = False
    Private _slRunning As Object = New Object
    Public Event Update(ByVal sender As Object, ByVal e As CustomProgressBarEventArgs)
    Public Event TimedOut(ByVal sender As Object, ByVal e As CustomProgressBarEventArgs)
    Friend childProgressBar As ProgressBar

    Private _max As Integer = ABSOLUTE_MAX
    Private _min As Integer = ABSOLUTE_MIN
    Private _tmo_ms As Integer = DEFAULT_TMO_ms
    Private _LastRunTimedOut As Boolean = False
    Private _interval_ms As Integer = DEFAULT_INTERFVAL_ms

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Shadows the base Maximum and discards assigned values, so the range stays 0..1000, as the
    ''' tick arithmetic assumes.
    ''' </summary>
    Public Overloads Property Maximum() As Integer
        Get
            Return _max
        End Get
        Set(ByVal value As Integer)
            'do nothing
        End Set
    End Property

    Public Overloads ReadOnly Property Minimum() As Integer
        Get
            Return _min
        End Get
    End Property

    Public Property TMO() As Integer
        Get
            Return _tmo_ms
        End Get
        Set(ByVal value As Integer)
            ' Only 500..500000 ms is accepted; other values are ignored.
            If (value >= ABSOLUTE_MIN_TMO_ms And value <= ABSOLUTE_MAX_TMO_ms) Then _tmo_ms = value
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        Dim g As Graphics = pevent.Graphics
        Using f As New Font("Segoe UI", 9)
            g.DrawString("hello", f, Brushes.Black, New Point(0, 0))
        End Using
    End Sub

    Public Sub StartTMO()
        Dim junk As Object
        ' Clears LastRunTimedOut at the start of each run.
        junk = _LastRunTimedOut : Threading.Thread.VolatileWrite(junk, False) : _LastRunTimedOut = junk

        ' The timer is created on the first StartTMO and reused afterwards.
        If IsNothing(tmrTMO) Then tmrTMO = New System.Timers.Timer
        ' For example, the default TMO of 1000 ms over 1000 steps gives 1 ms, which is raised to
        ' 16; a TMO of 500000 gives 500 ms.
        _interval_ms = _tmo_ms / (_max - _min)
        If _interval_ms < ABSOLUTE_MIN_INTERVAL_ms Then _interval_ms = ABSOLUTE_MIN_INTERVAL_ms

        SyncLock _slRunning
            tmrTMO.Interval = _interval_ms
            ' One-shot: the tick restarts the timer only while _running is set, so StopTMO ends
            ' the chain.
            tmrTMO.AutoReset = False
            sw.Reset()
            sw.Start()
            _running = True
            tmrTMO.Start()
        End SyncLock
    End Sub

    Public Sub StopTMO()
        SyncLock _slRunning
            sw.Stop()
            ' Empties the bar and any child bar without raising Update or TimedOut.
            MyBase.Value = _min
            If Not IsNothing(childProgressBar) Then childProgressBar.Value = _min
            _running = False
        End SyncLock
    End Sub

    Friend ReadOnly Property PerCent() As Integer
        Get
            Return 100 * (Me.Value / MyBase.Maximum)
        End Get
    End Property

    Friend ReadOnly Property LastRunTimedOut() As Boolean
        Get
            Return _LastRunTimedOut
        End Get
    End Property

    'usual way to update UI from timer object on a background thread
    Private Delegate Sub tmrTMO_InvCB(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
    Private Sub tmrTMO_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrTMO.Elapsed
        If Me.InvokeRequired Then
            Dim d As New tmrTMO_InvCB(AddressOf tmrTMO_Elapsed)
            Try
                Me.Invoke(d, New Object() {(sender), e})
            Catch ex As Exception
                Return
            End Try
        Else
            ' For example, with TMO 1000 ms and 250 ms elapsed, 0 + 1000 * 0.25 gives 250; the
            ' value reaches 1000 once the elapsed time equals TMO.
            Dim x As Integer = _min + (_max * (sw.ElapsedMilliseconds / CDbl(_tmo_ms)))
            If x >= _max Then       'tmo occurred
                ' The bar is stopped before the flag is set and TimedOut is raised, so handlers
                ' see an empty bar and LastRunTimedOut True.
                StopTMO()
                Dim junk As Object
                junk = _LastRunTimedOut : Threading.Thread.VolatileWrite(junk, True) : _LastRunTimedOut = junk
                RaiseEvent TimedOut(Me, New CustomProgressBarEventArgs(DEFAULT_INTERFVAL_ms, True))
            Else
                SyncLock _slRunning
                    ' Checked under the lock, so a StopTMO that ran after this tick was queued
                    ' prevents both the update and the reschedule.
                    If Threading.Volatile.Read(_running) = True Then
                        Threading.Thread.VolatileWrite(Me.Value, x)
                        RaiseEvent Update(Me, New CustomProgressBarEventArgs((100 * (Me.Value / MyBase.Maximum)), False))
                        ' The child receives the 0..100 percentage (250 gives 25), not the raw
                        ' 0..1000 value.
                        If Not IsNothing(childProgressBar) Then childProgressBar.Value = (100 * (Me.Value / MyBase.Maximum))
                        tmrTMO.Start()
                    End If
                End SyncLock
            End If
        End If
    End Sub

#End Region

    Public Sub New()
        MyBase.Minimum = _min
        ' The base range is set to 0..1000 so that the base Maximum used in percentages equals
        ' _max.
        MyBase.Maximum = _max
        Value = 0
        childProgressBar = Nothing
    End Sub
End Class
