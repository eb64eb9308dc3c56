' Runs a countdown on a BackgroundWorker and shows its progress on a WinForms progress bar, a
' percentage label, or both. A constructor or the property setters supply the controls and the
' worker, and DoWork may run once a worker and at least one display are set. StartTimeOut launches
' the worker. DoWork sleeps in steps, marshals each progress step onto the UI thread through the
' controls' parents, and stops early when CancelTimeOut requests cancellation. RunWorkerCompleted
' then either shows the timed-out state and raises TimedOut, or resets the display and raises
' TimeOutCancelled. The workInProgress flag is shared between the caller's thread and the worker
' thread and tells these two endings apart.
Imports System.ComponentModel

Public Class BackgroundTimeOutWorker

    ''' <summary>
    ''' Progress is counted in percent, so the bar's Maximum is set to this and the label shows
    ''' values from 0 to this.
    ''' </summary>
    Friend Const PROGRESS_BAR_MAX_VALUE As Long = 100
    ''' <summary>
    ''' Also serves as the shortest sleep between progress updates in DoWork.
    ''' </summary>
    Friend Const MIN_TIMEOUT_ms As Long = 50
    ''' <summary>
    ''' One hour, 3,600,000 ms; TimeOut_ms accepts only values strictly between MIN_TIMEOUT_ms and
    ''' this.
    ''' </summary>
    Friend Const MAX_TIMEOUT_ms As Long = 60 * 60 * 1000
    ''' <summary>
    ''' Longest sleep between updates, which also bounds how long a pending cancel goes unnoticed by
    ''' the DoWork loop.
    ''' </summary>
    Friend Const MAX_UPDATE_INTERVAL_ms As Long = 500
    Friend Const PROG_LABEL_DFLT_RESET_VALUE As String = "0%"

    ''' <summary>
    ''' Set True by CheckForValidSetup and never set back to False; DoWork does nothing until it is
    ''' True.
    ''' </summary>
    Private _setupComplete As Boolean = False
    Private _pb As ProgressBar
    Private _pLbl As Label
    Private _pLblValue As Long = 0
    Private _pLblResetText As String = PROG_LABEL_DFLT_RESET_VALUE
    Private _pLblTMOText As String = "Timed Out"

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach DoWork and RunWorkerCompleted to whatever
    ''' worker is assigned here, including through the BackgroundWorkder setter.
    ''' </summary>
    Private WithEvents _bkWrk As BackgroundWorker
    ''' <summary>
    ''' Kept when a constructor or setter is given a value outside the accepted range.
    ''' </summary>
    Private _TimeOut_ms As Long = 2000

    ''' <summary>
    ''' Written by DoWork on the worker thread and by CancelTimeOut on the caller's thread; read in
    ''' RunWorkerCompleted to choose between the timed-out and cancelled outcomes.
    ''' </summary>
    Private workInProgress As Boolean = False

    ''' <summary>
    ''' Typed delegate so Control.Invoke can pass one Integer to IncrProgBar or SetProgLabel.
    ''' </summary>
    Private Delegate Sub SetProgIndicator(ByVal incr As Integer)

    ''' <summary>
    ''' Leaves all members unset; the worker and a display must be assigned through the properties
    ''' before StartTimeOut.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' TypeOf ... Is is False for Nothing, so a Nothing control or worker is not stored and
    ''' SetupComplete stays False. Cancellation support is switched on because CancelTimeOut calls
    ''' CancelAsync.
    ''' </summary>
    Public Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newBkWrk As BackgroundWorker)
        ' Goes through the property, so an out-of-range timeout keeps the 2000 ms default.
        TimeOut_ms = tmo

        If TypeOf newPb Is ProgressBar Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If

        If TypeOf newBkWrk Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If

        CheckForValidSetup()

    End Sub

    Public Sub New(ByVal tmo As Long, ByVal newPLbl As Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo

        If TypeOf newPLbl Is Label Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If

        If TypeOf newBkWrk Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If

        CheckForValidSetup()

    End Sub

    ''' <summary>
    ''' Both displays are stored here, and each progress step updates both.
    ''' </summary>
    Public Sub New(ByVal tmo As Long, ByVal newPb As ProgressBar, ByVal newPLbl As Label, ByVal newBkWrk As BackgroundWorker)
        TimeOut_ms = tmo

        If TypeOf newPb Is ProgressBar Then
            _pb = newPb
            _pb.Value = 0
            _pb.Maximum = PROGRESS_BAR_MAX_VALUE
        End If

        If TypeOf newPLbl Is Label Then
            _pLbl = newPLbl
            _pLbl.Text = PROG_LABEL_DFLT_RESET_VALUE
        End If

        If TypeOf newBkWrk Is BackgroundWorker Then
            _bkWrk = newBkWrk
            _bkWrk.WorkerSupportsCancellation = True
        End If

        CheckForValidSetup()

    End Sub

    Friend Function IsBusy() As Boolean

        Return _bkWrk.IsBusy

    End Function

    ''' <summary>
    ''' Does nothing while a run is still active, so a second call neither restarts nor extends the
    ''' countdown.
    ''' </summary>
    Friend Sub StartTimeOut()

        If _bkWrk.IsBusy Then
            Exit Sub
        Else
            _bkWrk.RunWorkerAsync()

        End If

    End Sub

    ''' <summary>
    ''' Unlike the parameterless overload, this does not check IsBusy, and RunWorkerAsync throws
    ''' InvalidOperationException if the worker is still running, so callers must check first. A
    ''' rejected newtmo leaves the previous timeout in effect.
    ''' </summary>
    Friend Sub StartTimeOut(ByVal newtmo As Long)

        TimeOut_ms = newtmo
        _bkWrk.RunWorkerAsync()

    End Sub

    Friend Sub CancelTimeOut()

        ' Cleared before requesting cancellation so that RunWorkerCompleted reports a cancel even
        ' when the loop has already run out and e.Cancelled stays False.
        workInProgress = False
        _bkWrk.CancelAsync()

    End Sub

    Friend ReadOnly Property SetupComplete() As Boolean
        Get
            SetupComplete = _setupComplete
        End Get
    End Property

    Friend Property TimeOut_ms() As Long
        Get
            TimeOut_ms = _TimeOut_ms
        End Get
        Set(ByVal value As Long)
            ' Example: 40 is ignored and 2000 is stored; the bounds themselves are rejected
            ' because both comparisons are strict.
            If value > MIN_TIMEOUT_ms And value < MAX_TIMEOUT_ms Then
                _TimeOut_ms = value
            End If
        End Set
    End Property

    Friend Property ProgressBar() As ProgressBar
        Get
            Return _pb
        End Get
        Set(ByVal value As ProgressBar)
            ' Unlike the constructors, this leaves Value and Maximum as they are, while the steps
            ' in DoWork assume a 0 to 100 scale.
            If TypeOf value Is ProgressBar Then
                _pb = value
                Me.CheckForValidSetup()
            End If
        End Set
    End Property

    Friend Property ProgressLabel() As Label
        Get
            Return _pLbl
        End Get
        Set(ByVal value As Label)
            If TypeOf value Is Label Then
                _pLbl = value
                _pLbl.Text = _pLblResetText
                Me.CheckForValidSetup()
            End If
        End Set
    End Property

    Friend Property ProgressLabelTimeOutText() As String
        Get
            Return _pLblTMOText
        End Get
        Set(ByVal value As String)
            _pLblTMOText = value
        End Set
    End Property

    Friend Property ProgressLabelResetText() As String
        Get
            Return _pLblResetText
        End Get
        Set(ByVal value As String)
            _pLblResetText = value
        End Set
    End Property

    Friend Property BackgroundWorkder() As BackgroundWorker
        Get
            Return _bkWrk
        End Get
        Set(ByVal value As BackgroundWorker)
            ' Unlike the constructors, this does not turn on WorkerSupportsCancellation, which the
            ' CancelAsync call in CancelTimeOut requires.
            If TypeOf value Is BackgroundWorker Then
                _bkWrk = value
                Me.CheckForValidSetup()
            End If
        End Set
    End Property

    Private Sub CheckForValidSetup()
        ' A worker plus either the bar or the label is enough.
        If (Not IsNothing(_pb) Or Not IsNothing(_pLbl)) And Not IsNothing(_bkWrk) Then _setupComplete = True
    End Sub

    Private Sub IncrProgBar(ByVal incr As System.Int32)
        _pb.Increment(incr)
    End Sub

    Private Sub ResetProgressBar()
        ' Re-posts itself to the UI thread when called from another thread; when reached through
        ' ResetProgress or TimeOutProgress, it already runs on the UI thread and sets Value
        ' directly.
        If _pb.Parent.InvokeRequired Then
            _pb.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressBar))
        Else
            _pb.Value = 0
        End If
    End Sub

    Private Sub SetProgLabel(ByVal val As Integer)
        _pLbl.Text = val.ToString & "%"
    End Sub

    Private Sub ResetProgressLabel()
        If _pLbl.Parent.InvokeRequired Then
            _pLbl.Parent.BeginInvoke(New MethodInvoker(AddressOf ResetProgressLabel))
        Else
            _pLbl.Text = _pLblResetText
        End If
    End Sub

    Private Sub TimeOutProgressLabel()
        If _pLbl.Parent.InvokeRequired Then
            _pLbl.Parent.BeginInvoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
        Else
            _pLbl.Text = _pLblTMOText
        End If
    End Sub

    ''' <summary>
    ''' Called from the worker thread. Control.Invoke blocks until the UI thread has run the
    ''' delegate, so the single invokeArgs array can be reused for the label once the bar call
    ''' returns. The bar moves by progIncr, while the label shows the running total progressVal.
    ''' </summary>
    Private Sub IncrementProgress(ByVal progIncr As Integer, ByVal progressVal As Integer)
        Dim invokeArgs(0) As Object
        If Not IsNothing(_pb) Then
            'Use the Control Invoke Method
            invokeArgs(0) = progIncr
            _pb.Parent.Invoke(New SetProgIndicator(AddressOf IncrProgBar), invokeArgs)
        End If

        If Not IsNothing(_pLbl) Then
            'Use the Control Invoke Method
            invokeArgs(0) = progressVal
            _pLbl.Parent.Invoke(New SetProgIndicator(AddressOf SetProgLabel), invokeArgs)
        End If

    End Sub

    Private Sub ResetProgress()
        If Not IsNothing(_pb) Then _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
        If Not IsNothing(_pLbl) Then _pLbl.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressLabel))
    End Sub

    ''' <summary>
    ''' On time-out the bar goes back to zero while the label shows the timed-out text.
    ''' </summary>
    Private Sub TimeOutProgress()
        If Not IsNothing(_pb) Then _pb.Parent.Invoke(New MethodInvoker(AddressOf ResetProgressBar))
        If Not IsNothing(_pLbl) Then _pLbl.Parent.Invoke(New MethodInvoker(AddressOf TimeOutProgressLabel))
    End Sub

    Friend Delegate Sub TimedOutEventHandler(ByVal sender As Object)

    Friend Event TimedOut As TimedOutEventHandler

    Friend Delegate Sub TimeOutCancelledEventHandler(ByVal sender As Object)

    Friend Event TimeOutCancelled As TimeOutCancelledEventHandler

    Private Sub _bkWrk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bkWrk.RunWorkerCompleted

        ' A timeout is reported only when workInProgress is still True and the run was not
        ' cancelled. A DoWork that exits early on an incomplete setup leaves it False, which
        ' reports a cancel.
        If workInProgress AndAlso Not e.Cancelled Then
            Me.TimeOutProgress()
            RaiseEvent TimedOut(Me)
        Else
            Me.ResetProgress()
            RaiseEvent TimeOutCancelled(Me)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread.
    ''' </summary>
    Private Sub bkWrk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _bkWrk.DoWork

        Dim lastProgressVal As Integer = 0
        Dim waitTime As Integer

        If Not _setupComplete Then Exit Sub
        workInProgress = True

        Dim t As Integer = 0, progIncr As Integer = 1
        ' The timeout is cut into 100 steps. Example: 10000 ms gives 100 ms sleeps of 1% each;
        ' 100000 ms gives 1000, capped to 500 ms with 1% per step; 2000 ms gives 20, raised to 50
        ' ms with progIncr CInt(50 / 2000 * 100) = CInt(2.5), which rounds to even, giving 2.
        Dim sleepInterval_ms As Integer = CInt(_TimeOut_ms / PROGRESS_BAR_MAX_VALUE)

        If sleepInterval_ms < MIN_TIMEOUT_ms Then
            sleepInterval_ms = MIN_TIMEOUT_ms
            progIncr = CInt(sleepInterval_ms / _TimeOut_ms * PROGRESS_BAR_MAX_VALUE)
        ElseIf sleepInterval_ms > MAX_UPDATE_INTERVAL_ms Then
            sleepInterval_ms = MAX_UPDATE_INTERVAL_ms
            progIncr = 1
        End If


        ' Cancellation is checked once per sleep, so a cancel takes effect within one
        ' sleepInterval_ms.
        Do While t < _TimeOut_ms And Not _bkWrk.CancellationPending

            System.Threading.Thread.Sleep(sleepInterval_ms) 'Sleep
            t += sleepInterval_ms 'Increment

            ' Adds at most one progIncr per pass, and only once the elapsed percent passes the
            ' shown value. Example with 100000 ms and 500 ms sleeps: t = 500 gives 0.5 > 0, shown
            ' 1; t = 1000 gives 1, not above 1, so no update; t = 1500 gives 1.5, shown 2.
            If (t * PROGRESS_BAR_MAX_VALUE / TimeOut_ms) > lastProgressVal Then
                'update progress bar and/or progress label
                lastProgressVal += progIncr
                IncrementProgress(progIncr, lastProgressVal)
            End If
        Loop

        ' Setting e.Cancel makes e.Cancelled True in RunWorkerCompleted, which selects the
        ' cancelled branch.
        If _bkWrk.CancellationPending Then e.Cancel = True

    End Sub

End Class
