''' <summary>
''' Runs a countdown on a BackgroundWorker and shows its progress on an optional progress bar, a
''' percent label, or both. When the full time elapses it raises TimedOut, and when CancelTimeOut
''' stops it, it raises TimeOutCancelled. A run needs a worker plus at least one display, set
''' through a constructor or the properties; until then DoWork does nothing and completion takes the
''' cancelled path. DoWork sleeps in steps of 50 to 500 ms, e.g. 10000 ms gives 100 ms steps of 1%,
''' and marshals each display change to the UI thread. TimeOut_ms keeps its old value for values
''' outside 50 to 3600000 ms exclusive.
''' </summary>
Public Class BackgroundTimeOutWorker
    Private _pb As ProgressBar
    Private _pLbl As Label
    'CONSTANTS
    Friend Const PROGRESS_BAR_MAX_VALUE As Long = 100
    Friend Const MIN_TIMEOUT_ms As Long = 50
    Friend Const MAX_TIMEOUT_ms As Long = 3600000 'One Hour
    Friend Const MAX_UPDATE_INTERVAL_ms As Long = 500
    Friend Const PROG_LABEL_DFLT_RESET_VALUE As String = "0%"

    Private _bkWrk As System.ComponentModel.BackgroundWorker
    Private _TimeOut_ms As Long
    'EVENTS
    Friend Event TimedOut(ByVal sender As Object)
    Friend Event TimeOutCancelled(ByVal sender As Object)

    Friend Function IsBusy() As Boolean
        Return _bkWrk.IsBusy
    End Function

    Friend Sub StartTimeOut()
        ' A call made while a countdown is running is ignored, as in the overload below, since
        ' RunWorkerAsync throws InvalidOperationException on a busy worker.
        If (_bkWrk.IsBusy) Then
            Return
        Else
            _bkWrk.RunWorkerAsync()
        End If
    End Sub
    Friend Sub StartTimeOut(ByVal newtmo As Long)
        If (_bkWrk.IsBusy) Then
            Return
        End If
        TimeOut_ms = newtmo
        _bkWrk.RunWorkerAsync()
    End Sub
    Friend Sub CancelTimeOut()
        workInProgress = False
        _bkWrk.CancelAsync()
    End Sub

    Friend ReadOnly Property SetupComplete As Boolean
        Get
            Return _setupComplete
        End Get
    End Property

    Friend Property TimeOut_ms As Long
        Get
            Return _TimeOut_ms
        End Get
        Set(value As Long)
            If (value > MIN_TIMEOUT_ms And value < MAX_TIMEOUT_ms) Then
                _TimeOut_ms = value
            End If
        End Set
    End Property

    Friend Property ProgressBar() As ProgressBar
        Get
            Return _pb
        End Get
        Set(value As ProgressBar)
            If (value IsNot Nothing) Then
                _pb = value
                CheckForValidSetup()
            End If
        End Set
    End Property

    Friend Property ProgressLabel() As Label
        Get
            Return _pLbl
        End Get
        Set(value As Label)
            If (value IsNot Nothing) Then
                _pLbl = value
                _pLbl.Text = _pLblResetText
                CheckForValidSetup()
            End If
        End Set
    End Property
    Friend Property ProgressLabelTimeOutText As String
        Get
            Return _pLblTMOText
        End Get
        Set(value As String)
            _pLblTMOText = value
        End Set
    End Property

    Friend Property ProgressLabelResetText As String
        Get
            Return _pLblResetText
        End Get
        Set(value As String)
            _pLblResetText = value
        End Set
    End Property

    Friend Property BackgroundWorkder() As System.ComponentModel.BackgroundWorker
        Get
            Return _bkWrk
        End Get
        Set(value As System.ComponentModel.BackgroundWorker)
            If (value IsNot Nothing) Then
                _bkWrk = value
                AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
                AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
                CheckForValidSetup()
            End If
        End Set
    End Property

    Private Sub CheckForValidSetup()
        If ((_pb IsNot Nothing OrElse _pLbl IsNot Nothing) AndAlso _bkWrk IsNot Nothing) Then
            _setupComplete = True
        End If
    End Sub

    'prog bar updates
    Private Delegate Sub SetProgIndicator(ByVal incr As Integer)
    Private Sub IncrProgBar(ByVal incr As Integer)
        _pb.Increment(incr)
    End Sub
    Private Sub ResetProgressBar()
        If (_pb.Parent.InvokeRequired) Then
            _pb.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressBar))
        Else
            _pb.Value = 0
        End If
    End Sub
    Private Sub SetProgLabel(ByVal val As Integer)
        _pLbl.Text = val.ToString() + "%"
    End Sub
    Private Sub ResetProgressLabel()
        If (_pLbl.Parent.InvokeRequired) Then
            _pLbl.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressLabel))
        Else
            _pLbl.Text = _pLblResetText
        End If
    End Sub
    Private Sub TimeOutProgressLabel()
        If (_pLbl.Parent.InvokeRequired) Then
            _pLbl.Parent.BeginInvoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
        Else
            _pLbl.Text = _pLblTMOText
        End If
    End Sub

    Private Sub IncrementProgress(ByVal progIncr As Integer, ByVal progressVal As Integer)
        If (Not _pb Is Nothing) Then
            _pb.Parent.Invoke(New SetProgIndicator(AddressOf IncrProgBar), progIncr)
        End If
        If (Not _pLbl Is Nothing) Then
            _pLbl.Parent.Invoke(New SetProgIndicator(AddressOf SetProgLabel), progressVal)
        End If
    End Sub
    Private Sub ResetProgress()
        If (Not _pb Is Nothing) Then
            _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
        End If
        If (Not _pLbl Is Nothing) Then
            _pLbl.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressLabel))
        End If
    End Sub
    Private Sub TimeOutProgress()
        If (Not _pb Is Nothing) Then
            _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
        End If
        If (Not _pLbl Is Nothing) Then
            _pLbl.Parent.Invoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
        End If
    End Sub

    Private Sub _bkWrk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The run ends with this flag still True and not cancelled only when the full time
        ' elapsed without CancelTimeOut.
        If (workInProgress AndAlso Not e.Cancelled) Then
            TimeOutProgress()
            RaiseEvent TimedOut(Me)
        Else
            ResetProgress()
            RaiseEvent TimeOutCancelled(Me)
        End If
    End Sub
    Private Sub bkWrk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'variables for sleep time and progress increments based on actual time-out value
        Dim sleepInterval_ms As Integer = 0
        Dim sleepIntervalCnt_ms As Integer = 0
        Dim sleepProgressIncrement As Integer = 0
        Dim prevProgressVal As Integer = 0
        If (_setupComplete) Then
            workInProgress = True
            sleepIntervalCnt_ms = 0
            sleepProgressIncrement = 1
            sleepInterval_ms = _TimeOut_ms / PROGRESS_BAR_MAX_VALUE
            If sleepInterval_ms < MIN_TIMEOUT_ms Then
                sleepInterval_ms = MIN_TIMEOUT_ms
                sleepProgressIncrement = sleepInterval_ms / _TimeOut_ms * PROGRESS_BAR_MAX_VALUE
            ElseIf sleepInterval_ms > MAX_UPDATE_INTERVAL_ms Then
                sleepInterval_ms = MAX_UPDATE_INTERVAL_ms
                sleepProgressIncrement = 1
            End If
            While (sleepIntervalCnt_ms < _TimeOut_ms) And Not (_bkWrk.CancellationPending)
                System.Threading.Thread.Sleep(sleepInterval_ms)
                sleepIntervalCnt_ms += sleepInterval_ms
                If ((sleepIntervalCnt_ms * PROGRESS_BAR_MAX_VALUE) / TimeOut_ms > prevProgressVal) Then
                    prevProgressVal += sleepProgressIncrement
                    IncrementProgress(sleepProgressIncrement, prevProgressVal)
                End If
            End While
            If _bkWrk.CancellationPending Then
                e.Cancel = True
            End If
        End If
    End Sub
    '
    Private _setupComplete As Boolean = False
    Private workInProgress As Boolean = False
    '
    Private _pLblValue As Long = 0L
    Private _pLblResetText As String = PROG_LABEL_DFLT_RESET_VALUE
    Private _pLblTMOText As String = "Timed Out"

    Public Sub New()
        _TimeOut_ms = 2000
    End Sub
    Public Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newBkWrk As System.ComponentModel.BackgroundWorker)
        TimeOut_ms = tmo
        If (newPb IsNot Nothing) Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If
        If (newBkWrk IsNot Nothing) Then
            _bkWrk = newBkWrk
            AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
            AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub

    'Time out with progress label
    Public Sub New(ByVal tmo As Long, ByVal newPLbl As Label, ByVal newBkWrk As System.ComponentModel.BackgroundWorker)
        TimeOut_ms = tmo
        If (newPLbl IsNot Nothing) Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If
        If (newBkWrk IsNot Nothing) Then
            _bkWrk = newBkWrk
            AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
            AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub

    'Time out with progress bar and label
    Public Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newPLbl As Label, ByVal newBkWrk As System.ComponentModel.BackgroundWorker)
        TimeOut_ms = tmo
        If (newPb IsNot Nothing) Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If
        If (newPLbl IsNot Nothing) Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If
        If (newBkWrk IsNot Nothing) Then
            _bkWrk = newBkWrk
            AddHandler _bkWrk.RunWorkerCompleted, AddressOf _bkWrk_RunWorkerCompleted
            AddHandler _bkWrk.DoWork, AddressOf bkWrk_DoWork
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub

End Class
