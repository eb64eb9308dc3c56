''' <summary>
''' Tracks a countdown. A System.Timers.Timer ticks every 100 ms from construction, and while the
''' stopwatch started by Start is running, each tick turns the elapsed time into a percentage of the
''' timeout. Percentages up to 100 are raised through ValueChange, and the first larger one raises
''' TimedOut and stops the stopwatch. Events come from the timer's thread-pool thread, so UI
''' listeners must marshal them. Dispose stops the tick timer.
''' </summary>
Public Class CTimeOutManager
    Implements IDisposable

    Friend Event TimedOut()
    Friend Event ValueChange(ByVal value As Integer)
    Private WithEvents _updateTimer As System.Timers.Timer
    Private _sw As Stopwatch
    Private _progressIncrement As Double
    Private _currentProgress As Double
    Private _timeout_ms As Double
    Public Const MAX_TIME_OUT_ms As Long = 1000000
    Public Const MIN_TIME_OUT_ms As Long = 100
    Public Const DEFAULT_TIME_OUT_ms As Long = 5000
    Public Const UPDATE_RATE_ms As Long = 100
    Friend Property Timeout_ms() As UInteger
        Get
            Return _timeout_ms
        End Get
        Set(ByVal value As UInteger)
            ' Values below 100 or above 1,000,000 ms are ignored; the constructor stores
            ' initialTimeOut without this check.
            If (value >= MIN_TIME_OUT_ms And value <= MAX_TIME_OUT_ms) Then _timeout_ms = value
        End Set
    End Property

    Private _enabled As Boolean = False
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
        ' Reports zero progress so listeners clear their display; TimedOut is not raised.
        RaiseEvent ValueChange(0)
    End Sub

    Friend Sub Start()
        _currentProgress = 0.0#
        ' Restart zeroes the stopwatch, so calling Start during a run begins a fresh countdown.
        _sw.Restart()
    End Sub

    Friend Function IsRunning() As Boolean
        Return _sw.IsRunning
    End Function

    Private Sub updateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _updateTimer.Elapsed
        Threading.Thread.Yield()
        ' Before the first Start the stopwatch is idle, so ticks do nothing.
        If _sw.IsRunning Then
            ' For example, 2,500 ms elapsed of a 5,000 ms timeout gives 50.
            _currentProgress = (_sw.ElapsedMilliseconds / _timeout_ms) * 100.0#
            If CInt(_currentProgress) <= 100 Then
                RaiseEvent ValueChange(_currentProgress)
            Else
                RaiseEvent TimedOut()
                ' Stopping here makes later ticks skip, so TimedOut fires once per Start.
                _sw.Stop()
            End If
        End If
    End Sub

    Public Sub New(Optional ByVal initialTimeOut As Double = DEFAULT_TIME_OUT_ms)
        _timeout_ms = initialTimeOut
        _enabled = True
        _updateTimer = New System.Timers.Timer(UPDATE_RATE_ms)
        _sw = New Stopwatch
        _updateTimer.AutoReset = True
        _updateTimer.Enabled = True
        _updateTimer.Start()
    End Sub

    Private disposedValue As Boolean        ' To detect redundant calls

    ' IDisposable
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
