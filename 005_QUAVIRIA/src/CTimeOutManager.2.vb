''' <summary>
''' Tracks a countdown as a percentage and reports it through events. A pool-thread timer ticks
''' every 100 ms from construction until disposal. On each tick, if Start has set the stopwatch
''' running, elapsed time is divided by the timeout and scaled to a percentage, which is raised as
''' ValueChange. Once the rounded figure passes 100, TimedOut is raised and the stopwatch stops.
''' Stop halts the count and reports 0.
''' </summary>
Public Class CTimeOutManager
    Implements IDisposable

    Private disposedValue As Boolean

    Friend Event TimedOut()
    Friend Event ValueChange(ByVal value As Integer)

    Public Const MAX_TIME_OUT_ms As Long = 1000000
    Public Const MIN_TIME_OUT_ms As Long = 100
    Public Const DEFAULT_TIME_OUT_ms As Long = 5000
    Public Const UPDATE_RATE_ms As Long = 100


    Dim WithEvents _updateTimer As System.Timers.Timer
    Dim _sw As Stopwatch

    Dim _progressIncrement As Double
    Dim _currentProgress As Double

    Dim _timeout_ms As Double
    Friend Property Timeout_ms() As UInt32
        Get
            Return _timeout_ms
        End Get

        Set(ByVal value As UInt32)
            ' Values outside 100 to 1,000,000 ms are ignored; the constructor's initial timeout
            ' bypasses this check.
            If (value >= CTimeOutManager.MIN_TIME_OUT_ms) And (value <= CTimeOutManager.MAX_TIME_OUT_ms) Then
                _timeout_ms = value
            End If
        End Set
    End Property

    Dim _enabled As Boolean = False
    Friend Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property

    Friend Sub [Stop]()
        _sw.Stop()
        ' This ValueChange(0) is raised on the caller's thread, whereas tick events come from the
        ' timer's thread.
        RaiseEvent ValueChange(0)
    End Sub

    Friend Sub Start()
        _currentProgress = 0
        _sw.Restart()
    End Sub

    Friend Function IsRunning() As Boolean
        Return _sw.IsRunning
    End Function

    Private Sub updateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _updateTimer.Elapsed
        System.Threading.Thread.Yield()
        If (_sw.IsRunning) Then
            ' Example: with a 5000 ms timeout and 2600 ms elapsed the figure is 52, so
            ' ValueChange(52) is raised. At 5030 ms the figure 100.6 rounds to 101, so TimedOut
            ' fires.
            _currentProgress = (_sw.ElapsedMilliseconds / _timeout_ms) * 100
            If (CInt(_currentProgress) <= 100) Then
                RaiseEvent ValueChange(_currentProgress)
            Else
                RaiseEvent TimedOut()
                _sw.Stop()
            End If
        End If

    End Sub

    Public Sub New(Optional ByVal initialTimeOut As Double = CTimeOutManager.DEFAULT_TIME_OUT_ms)

        _timeout_ms = initialTimeOut
        _enabled = True

        _updateTimer = New System.Timers.Timer(CTimeOutManager.UPDATE_RATE_ms)
        _sw = New Stopwatch
        _updateTimer.AutoReset = True
        _updateTimer.Enabled = True
        _updateTimer.Start()

    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                _updateTimer.Enabled = False
                _updateTimer.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
