''' <summary>
''' A dialog for choosing a gain correction, either as a free numeric value or as one of four preset
''' values held in vals. Setting Value before showing the dialog picks the matching preset or the
''' free-value choice and loads the up-down control. The Shown handler then clicks the radio button
''' for corrType, and each radio click sets corrType from that button's Tag. Reading Value returns
''' the up-down value or the chosen preset. While the dialog is open, the sensor window for the
''' property grid's selected object is paused, and it is resumed on close.
''' </summary>
Public Class frmSetGain2

    Friend Property Value() As Double
        Get
            Dim retval As Double
            Select Case corrType
                Case CORR_TYPES.VALUE
                    retval = Convert.ToDouble(udValue.Value)
                Case CORR_TYPES.MLP
                    retval = vals(CORR_TYPES.MLP)
                Case CORR_TYPES.MIN
                    retval = vals(CORR_TYPES.MIN)
                Case CORR_TYPES.MAX
                    retval = vals(CORR_TYPES.MAX)
                Case CORR_TYPES.DEF
                    retval = vals(CORR_TYPES.DEF)
            End Select
            Return retval
        End Get
        Set(ByVal value As Double)
            ' Values outside vals(MIN) to vals(MAX), which is -100 to 100, are ignored, so
            ' corrType and the up-down control keep their state.
            If value >= vals(CORR_TYPES.MIN) And value <= vals(CORR_TYPES.MAX) Then
                ' Matching is done at thousandths after CInt rounding. For example, 0 gives 0,
                ' which is not MLP's 5719 or MIN's -100000 or MAX's 100000, so it equals DEF's 0
                ' and selects DEF.
                Dim checkVal As Integer = CInt(value * 1000)
                If checkVal = CInt(vals(CORR_TYPES.MLP) * 1000) Then
                    corrType = CORR_TYPES.MLP
                ElseIf checkVal = CInt(vals(CORR_TYPES.MIN) * 1000) Then
                    corrType = CORR_TYPES.MIN
                ElseIf checkVal = CInt(vals(CORR_TYPES.MAX) * 1000) Then
                    corrType = CORR_TYPES.MAX
                ElseIf checkVal = CInt(vals(CORR_TYPES.DEF) * 1000) Then
                    corrType = CORR_TYPES.DEF
                Else
                    rbValue.PerformClick()
                End If
                _value = value
                ' NumericUpDown throws if this lies outside its Minimum and Maximum.
                udValue.Value = CDec(_value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Member order matters, because the members index vals and must match the radio buttons' Tag
    ''' numbers.
    ''' </summary>
    Private Enum CORR_TYPES
        VALUE
        MLP
        MIN
        MAX
        DEF
    End Enum

    Private corrType As CORR_TYPES = CORR_TYPES.VALUE
    ''' <summary>
    ''' The VALUE slot is never read by the getter.
    ''' </summary>
    Dim vals() As Double = {0, 5.719, -100, 100, 0}
    Private _value As Double
    ''' <summary>
    ''' The sensor window Load paused, measuring again once the dialog closes.
    ''' </summary>
    Private _pausedSensor As frmSensor

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbValue.Click, rbMLP.Click, rbDef.Click, rbMin.Click, rbMax.Click
        Dim rb As RadioButton = CType(sender, RadioButton)
        ' Each button's Tag must convert with CInt to its enum member's number.
        corrType = CType(CInt(rb.Tag), CORR_TYPES)
    End Sub

    Private Sub frmSetGain2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each frm As Form In My.Forms.frmMain.MdiChildren
            If TypeOf frm Is frmSensor Then
                Dim snsr As frmSensor = CType(frm, frmSensor)
                If snsr._snsrState Is My.Forms.frmMain.pg.SelectedObject Then
                    ' The window is stored only when PauseMeasurements returns True, so FormClosed
                    ' resumes only a window this dialog paused.
                    If snsr.PauseMeasurements() Then _pausedSensor = snsr
                End If
            End If
        Next
    End Sub

    Private Sub frmSetGain2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(_pausedSensor) Then _pausedSensor.ResumeMeasurements()
    End Sub

    Private Sub frmSetGain2_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' This runs after the setter, so the visible selection follows the corrType that Value
        ' chose.
        Select Case corrType
            Case Is = CORR_TYPES.VALUE
                rbValue.PerformClick()
            Case Is = CORR_TYPES.MLP
                rbMLP.PerformClick()
            Case Is = CORR_TYPES.MIN
                rbMin.PerformClick()
            Case Is = CORR_TYPES.MAX
                rbMax.PerformClick()
            Case Is = CORR_TYPES.DEF
                rbDef.PerformClick()
        End Select
    End Sub
End Class
