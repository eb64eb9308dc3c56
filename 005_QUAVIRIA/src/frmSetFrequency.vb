Public Class frmSetFrequency

    Const DEFAULT_MULTIPLIER As Double = 1.0
    Private unitMultipliers() As Double = {DEFAULT_MULTIPLIER, 1000.0, 1000000.0, 1000000000.0}
    Private unitStrings() As String = {"", " Hz", " kHz", " MHz", " GHz"}   'NOTE: Hardcoded.  Depends on order Hz, kHz, ...

    ' Create dictionary for supported units
    Private unitsDic As New Dictionary(Of String, Double) From {
        {"", DEFAULT_MULTIPLIER},
        {"K", 1000.0},
        {"M", 1000000.0},
        {"G", 1000000000.0},
        {"H", 1.0},
        {"KH", 1000.0},
        {"MH", 1000000.0},
        {"GH", 1000000000.0},
        {"HZ", 1.0},
        {"KHZ", 1000.0},
        {"MHZ", 1000000.0},
        {"GHZ", 1000000000.0}}

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Support Routines"
    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double) As Integer
        'Given parseString, try to parse it as a double and return value.
        'If parseString does not evaluate as a double, return -1
        Dim index As Integer = parseString.Length
        While index >= 1
            ' Tries the longest prefix first, so "12.5kHz" parses as 12.5 with "kHz" left over.
            ' Empty text skips the loop and returns -1.
            If Double.TryParse(parseString.Substring(0, index), rtnVal) Then
                Return index
            End If
            index -= 1
        End While
        Return -1
    End Function

    Private _residualStr As String = ""
    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double, ByRef residualStr As String) As Integer
        'Given parseString, try to parse it as a double and return value.
        'If parseString does not evaluate as a double, return -1
        'Also, characters in parseString that come after the evaluated value are copied to residualStr
        Dim index As Integer = parseString.Length
        While index >= 1
            If Double.TryParse(parseString.Substring(0, index), rtnVal) Then
                residualStr = parseString.Substring(index, parseString.Length - index)
                Return index
            End If
            index -= 1
        End While
        Return -1
    End Function

    Private Function DoubleTryParseX(ByVal parseString As String, ByRef rtnVal As Double, ByRef residualStr As String, ByRef idx As Integer) As Boolean
        'Given parseString, try to parse it as a double and return value.
        'Also, characters in parseString that come after the evaluated value are copied to residualStr
        idx = -1
        Dim index As Integer = parseString.Length
        While index >= 1
            ' Double.TryParse also accepts trailing spaces, so "5 MHz" yields 5 with residual
            ' "MHz".
            If Double.TryParse(parseString.Substring(0, index), rtnVal) Then
                idx = index
                residualStr = parseString.Substring(idx, parseString.Length - idx)
                Return True
            End If
            index -= 1
        End While
        Return False
    End Function
#End Region

#Region "Frequency Property"
    Private _rtnVal As Double
    Private _rtnStr As String

    Private _idx As Integer

    Friend Property Frequency() As Double
        Get
            Dim mult As Double
            If DoubleTryParseX(txtEntry.Text, _rtnVal, _residualStr, _idx) Then
                ' Item throws KeyNotFoundException for a unit not in unitsDic, so read this only
                ' when the TextChanged check has enabled OK.
                mult = unitsDic.Item(_residualStr.Trim.ToUpper)
                Return _rtnVal * mult
            Else
                Return Double.NaN
            End If
        End Get
        Set(ByVal value As Double)
            Dim rtnVal = value
            Dim index As Integer
            ' Rounds to whole kHz, e.g. 1234567 becomes 1235000 and shows as "1.235 MHz". CLng
            ' rounds halves to even, so 12500 becomes 12000.
            rtnVal = CLng(rtnVal / 1000.0) * 1000.0  'MOD: v1.6.0.T
            For index = LBound(freqScaleDivisor) To UBound(freqScaleDivisor)
                ' Picks the first scale that brings the value under 1000.
                If rtnVal / freqScaleDivisor(index) < 1000.0 Or index = UBound(freqScaleDivisor) Then
                    txtEntry.Text = (rtnVal / freqScaleDivisor(index)).ToString & freqUnitStrings(index)
                    Exit For
                End If
            Next
        End Set
    End Property

    Friend Function FrequencyString() As String    'NOTE:  Why is this needed?  Isn't _rtnStr the same as txtEntry.text?
        Dim mult As Double
        If DoubleTryParseX(txtEntry.Text, _rtnVal, _residualStr, _idx) Then
            mult = unitsDic.Item(_residualStr.Trim.ToUpper)
            _rtnVal = _rtnVal * mult
            ' Normalises to hertz and then picks the unit by size, e.g. "1500 kHz" gives 1500000
            ' and returns "1.5 MHz".
            Select Case _rtnVal
                Case Is < 1000.0
                    _rtnStr = _rtnVal.ToString & unitStrings(1)
                Case Is < 1000000.0
                    _rtnStr = (_rtnVal / 1000.0).ToString & unitStrings(2)
                Case Is < 1000000000.0
                    _rtnStr = (_rtnVal / 1000000.0).ToString & unitStrings(3)
                Case Else
                    _rtnStr = (_rtnVal / 1000000000.0).ToString & unitStrings(4)
            End Select
        Else
            ' NaN is stored as the text "NaN".
            _rtnStr = Double.NaN
        End If

        Return _rtnStr
    End Function

    ''' <summary>
    ''' Indexed in step with freqScaleDivisor, so both must keep the same length and order.
    ''' </summary>
    Private freqUnitStrings() As String = {" Hz", " kHz", " MHz", " GHz"}
    Private freqScaleDivisor() As Double = {1.0, 1000.0, 1000000.0, 1000000000.0}


#End Region

#Region " Event Handlers"
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub txtEntry_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.TextChanged
        'Disable OK button until text string can be parsed to a unit multiplier and a valid unit string
        OK_Button.Enabled = False
        If DoubleTryParseX(txtEntry.Text, _rtnVal, _residualStr, _idx) Then
            ' Trim and ToUpper make units case-insensitive, so "m" means mega. They also allow a
            ' space before the unit. This is why the unitsDic keys are upper case.
            If unitsDic.ContainsKey(_residualStr.Trim.ToUpper) Then
                OK_Button.Enabled = True
            End If
        End If
    End Sub
#End Region

End Class
