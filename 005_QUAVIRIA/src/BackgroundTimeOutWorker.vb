' Runs a timeout on a BackgroundWorker that sleeps in short steps and advances a WinForms progress
' bar and/or percentage label. The controls are updated through their parent's Invoke. When the
' full period passes it raises TimedOut, and when stopped through CancelTimeOut it raises
' TimeOutCancelled. The worker plus at least one display control must be assigned before DoWork
' will count. The completion handler chooses its branch from the workInProgress flag, which DoWork
' sets and CancelTimeOut clears.
Imports System.ComponentModel
Imports System.Threading

Public Class BackgroundTimeOutWorker
    Private Delegate Sub SetProgIndicator(ByVal incr As Integer) 'passed for change in windows form status using invoke
    Friend Const PROGRESS_BAR_MAX_VALUE As Long = 100 'per MS documented maximum value
    Friend Const MIN_TIMEOUT_ms As Long = 50
    Friend Const MAX_TIMEOUT_ms As Long = 3600000 '1 hour
    Friend Const MAX_UPDATE_INTERVAL_ms As Long = 10
    Friend Const PROG_LABEL_DFLT_RESET_VALUE As String = "0%"
    Private _setupComplete As Boolean = False
    Private WithEvents _bkWrk As BackgroundWorker
    Private _pb As ProgressBar
    Private _pLbl As Label
    Private _pLblValue As Long = 0
    Private _pLblResetText As String = PROG_LABEL_DFLT_RESET_VALUE
    Private _pLblTMOText As String = "Timed Out"
    Private _TimeOut_ms As Long = 2000
    Private workInProgress As Boolean = False
    Private blnShuttingDown As Boolean = False
    ''' <summary>
    ''' Polled by the DoWork loop, which then requests cancellation from inside the worker thread.
    ''' </summary>
    Private _cancelNow As Boolean = False
    Friend Event TimedOut(ByVal sender As Object)
    Friend Event TimeOutCancelled(ByVal sender As Object)
    ''' <summary>
    ''' Cancellation here leaves workInProgress True, so the completion handler sees Cancelled with
    ''' work in progress and neither updates the display nor raises an event.
    ''' </summary>
    Friend Sub CancelImmediately()
        _cancelNow = True
    End Sub
    Friend Function IsBusy() As Boolean
        Return _bkWrk.IsBusy
    End Function
    Friend Sub ShuttingDown()
        blnShuttingDown = True
    End Sub
    ''' <summary>
    ''' A second call while the worker runs is ignored, so the current countdown keeps its progress.
    ''' </summary>
    Friend Sub StartTimeOut()
        If _bkWrk.IsBusy = True Then
            'already running do nothing
        Else
            _bkWrk.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' Calls RunWorkerAsync without the IsBusy check, so the worker must be idle; BackgroundWorker
    ''' throws InvalidOperationException if it is already running.
    ''' </summary>
    Friend Sub StartTimeOut(ByVal newtmo As Long)
        TimeOut_ms = newtmo
        _bkWrk.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Clearing workInProgress first makes the completion handler take the reset path and raise
    ''' TimeOutCancelled; CancelAsync requires WorkerSupportsCancellation on the worker.
    ''' </summary>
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
        Set(value As Long)
            ' Bounds are exclusive; out-of-range values such as exactly 50 are ignored and the
            ' previous timeout is kept.
            If (value > MIN_TIMEOUT_ms And value < MAX_TIMEOUT_ms) Then _TimeOut_ms = value
        End Set
        Get
            Return _TimeOut_ms
        End Get
    End Property
    Friend Property ProgressBar As ProgressBar
        Set(value As ProgressBar)
            ' TypeOf on Nothing is False, so assigning Nothing leaves the current control in
            ' place.
            If TypeOf (value) Is ProgressBar Then
                _pb = value
                CheckForValidSetup()
            End If
        End Set
        Get
            Return _pb
        End Get
    End Property
    Friend Property ProgressLabel As Label
        Set(value As Label)
            If TypeOf (value) Is Label Then
                _pLbl = value
                ' Writes the label directly, so this must be set from the UI thread.
                _pLbl.Text = _pLblResetText
                CheckForValidSetup()
            End If
        End Set
        Get
            Return _pLbl
        End Get
    End Property
    Friend Property ProgressLabelTimeOutText As String
        Set(ByVal value As String)
            _pLblTMOText = value
        End Set
        Get
            Return _pLblTMOText
        End Get
    End Property
    Friend Property ProgressLabelResetText As String
        Set(ByVal value As String)
            _pLblResetText = value
        End Set
        Get
            Return _pLblResetText
        End Get
    End Property
    ''' <summary>
    ''' Unlike the constructors, this setter does not enable WorkerSupportsCancellation.
    ''' </summary>
    Friend Property BackgroundWorkder As BackgroundWorker
        Set(value As BackgroundWorker)
            If TypeOf (value) Is BackgroundWorker Then
                _bkWrk = value
                CheckForValidSetup()
            End If
        End Set
        Get
            Return _bkWrk
        End Get
    End Property
    Private Sub CheckForValidSetup()
        ' Only ever sets the flag to True; clearing a control later does not undo it.
        If (Not IsNothing(_pb) Or Not IsNothing(_pLbl)) And Not IsNothing(_bkWrk) Then
            _setupComplete = True
        End If
    End Sub
    Private Sub IncrProgBar(ByVal incr As Integer)
        _pb.Increment(incr)
    End Sub
    Private Sub ResetProgressBar()
        ' Reached through Invoke and so normally already on the UI thread; the BeginInvoke branch
        ' re-posts itself when called from elsewhere.
        If _pb.Parent.InvokeRequired Then
            _pb.Parent.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf ResetProgressBar))
        Else
            _pb.Value = 0
        End If
    End Sub
    Private Sub SetProgLabel(ByVal val As Integer)
        _pLbl.Text = val.ToString & "%"
    End Sub
    Private Sub ResetProgressLabel()
        If _pLbl.Parent.InvokeRequired Then
            _pLbl.Parent.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf ResetProgressLabel))
        Else
            _pLbl.Text = _pLblResetText
        End If
    End Sub
    Private Sub TimeOutProgressLabel()
        If _pLbl.Parent.InvokeRequired Then
            _pLbl.Parent.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf TimeOutProgressLabel))
        Else
            _pLbl.Text = _pLblTMOText
        End If
    End Sub
    ''' <summary>
    ''' Invoke blocks the worker thread until the UI thread applies the change. Any exception, for
    ''' example from a closed form, is swallowed so the countdown continues.
    ''' </summary>
    Private Sub IncrementProgress(ByVal progIncr As Integer, ByVal progressVal As Integer)
        Try
            If Not IsNothing(_pb) Then
                If Not IsNothing(_pb.Parent) Then
                    ' The bar is only advanced while its parent is visible, but the label is
                    ' updated regardless.
                    If _pb.Parent.Visible = True Then
                        If Not IsNothing(_pb.Parent) Then
                            _pb.Parent.Invoke(New SetProgIndicator(AddressOf IncrProgBar), progIncr)
                        End If
                    End If
                End If
            End If
            If Not IsNothing(_pLbl) Then
                If Not IsNothing(_pLbl.Parent) Then
                    _pLbl.Parent.Invoke(New SetProgIndicator(AddressOf SetProgLabel), progressVal)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ResetProgress()
        Try
            If Not IsNothing(_pb) Then
                If Not IsNothing(_pb.Parent) Then
                    _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
                End If
            End If
            If Not IsNothing(_pLbl) Then
                If Not IsNothing(_pLbl.Parent) Then
                    _pLbl.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressLabel))
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Sub TimeOutProgress()
        Try
            If Not IsNothing(_pb) Then
                _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
            End If
            If Not IsNothing(_pLbl) Then
                _pLbl.Parent.Invoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub _bkWrk_RunWorkerCompleted(ByVal sender As Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bkWrk.RunWorkerCompleted

        ' The branch depends on who stopped the worker. A run that finished its loop without
        ' cancellation times out, and a run stopped through CancelTimeOut resets the display.
        If workInProgress = True Then
            If e.Cancelled = False Then
                TimeOutProgress()
                RaiseEvent TimedOut(Me)
            Else
            End If

        Else
            ResetProgress()
            RaiseEvent TimeOutCancelled(Me)
        End If
    End Sub
    Private Sub bkWrk_DoWork(ByVal sender As Object, _
                     ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _bkWrk.DoWork
        Static processBeingHalted As Boolean = False
        Dim tmoCntr As Integer = 0
        ' Without a complete setup, DoWork returns at once and the worker completes immediately
        ' without counting.
        If _setupComplete = False Then
            Exit Sub
        End If
        workInProgress = True
        Dim progressCtr As Integer = 0
        Dim progressIncr As Integer = 1
        ' Double division rounded to Integer. The result is clamped so the step is either 50 ms or
        ' 10 ms.
        Dim progressInterval_ms As Integer = _TimeOut_ms / PROGRESS_BAR_MAX_VALUE
        _cancelNow = False
        If progressInterval_ms < MIN_TIMEOUT_ms Then
            progressInterval_ms = MIN_TIMEOUT_ms
            ' For example, a timeout of 2000 gives 20, which is below 50. The step becomes 50 ms
            ' and the increment is 50/2000*100 = 2.5, which Integer rounding turns into 2.
            progressIncr = progressInterval_ms / _TimeOut_ms * PROGRESS_BAR_MAX_VALUE
        ElseIf progressInterval_ms > MAX_UPDATE_INTERVAL_ms Then
            ' For example, a timeout of 10000 gives 100, which becomes a 10 ms step advancing one
            ' percent at a time.
            progressInterval_ms = MAX_UPDATE_INTERVAL_ms
            progressIncr = 1
        End If
        ' The loop ends on elapsed time or a cancellation request, whichever comes first.
        Do While tmoCntr < _TimeOut_ms And Not _bkWrk.CancellationPending
            If _cancelNow = True Then
                _cancelNow = False
                _bkWrk.CancelAsync()
                Exit Do
            End If
            If processBeingHalted = True And tmoCntr > 2000 Then
                _bkWrk.CancelAsync()
                processBeingHalted = False
                Exit Do
            End If
            System.Threading.Thread.Sleep(progressInterval_ms)
            tmoCntr += progressInterval_ms
            ' This compares the elapsed percentage with the shown one. For example, with a 2000
            ' timeout, the first 50 ms sleep gives 2.5 > 0, so progressCtr becomes 2 and the label
            ' shows "2%".
            If tmoCntr * PROGRESS_BAR_MAX_VALUE / TimeOut_ms > progressCtr Then
                'new percentage
                progressCtr += progressIncr
                IncrementProgress(progressIncr, progressCtr)
            End If
        Loop
        ' Setting e.Cancel makes RunWorkerCompleted receive Cancelled = True.
        If _bkWrk.CancellationPending Then
            e.Cancel = True
        End If
    End Sub
    Sub New()
    End Sub
    Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo 'test for valid max limit / min limit
        If TypeOf (newPb) Is ProgressBar Then
            _pb = newPb
            _pb.Value = 0
            ' The Maximum matches the percentage scale, so 100 increments fill the bar; the
            ' ProgressBar property setter does not set it.
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If
        If TypeOf (newBkWrk) Is BackgroundWorker Then
            _bkWrk = newBkWrk
            ' This is required for CancelAsync, which otherwise throws InvalidOperationException.
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub
    Sub New(ByVal tmo As Long, ByVal newPLbl As Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo 'test for valid max limit / min limit
        If TypeOf (newPLbl) Is Label Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If
        If TypeOf (newBkWrk) Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub
    Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newPLbl As Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo 'test for valid max limit / min limit
        If TypeOf (newPb) Is ProgressBar Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If
        If TypeOf (newPLbl) Is Label Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If
        If TypeOf (newBkWrk) Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If
        CheckForValidSetup()
    End Sub
End Class
