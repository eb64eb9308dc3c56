''' <summary>
''' Shows the first and last records already fetched and lets the user choose a starting index and a
''' record count to retrieve. FirstRecord and LastRecord must be set before the form is shown,
''' because the Shown handler reads them once to fill the list, append the totals to two labels and
''' set the ranges of udFirst and udCount. The caller reads the choice back through
''' IndexofFirstRecordToRetieve and CountToRetieve.
''' </summary>
Public Class frmUOPRetrievalSetup
    '#Region " Declarations "
    Friend MAX_UOP_RECORDS_AVAILABLE As Long = 61440000

    ''' <summary>
    ''' A record is shown with its date as MM/DD/YYYY and its time and value to three decimals.
    ''' </summary>
    Friend Structure UOPRecord
        Dim Index As Integer
        Dim [Date] As UOPDate
        Dim Time As UOPTime
        Dim MeasuredValue As Double
        Dim Flags As String
    End Structure

    Friend Structure UOPDate
        Dim YYYY As Integer
        Dim MM As Integer
        Dim DD As Integer
    End Structure

    Friend Structure UOPTime
        Dim HH As Integer
        Dim MM As Integer
        Dim SS As Single
    End Structure

    Private _firstRecord As UOPRecord 'Used to store the first record fetched this interface.
    Friend Property FirstRecord() As UOPRecord
        Get
            Return _firstRecord
        End Get
        Set(ByVal value As UOPRecord)
            _firstRecord = value
        End Set
    End Property

    Private _lastRecord As UOPRecord 'Used to store the last record fetched this interface.
    Friend Property LastRecord() As UOPRecord
        Get
            Return _lastRecord
        End Get
        Set(ByVal value As UOPRecord)
            _lastRecord = value
        End Set
    End Property

    Private _unusedRecords As Integer = 0 'Used to store the # of unused recs.
    Friend Property UnusedRecords() As Integer
        Get
            Return _unusedRecords
        End Get
        Set(ByVal value As Integer)
            _unusedRecords = value
        End Set
    End Property

    Friend ReadOnly Property IndexofFirstRecordToRetieve() As Integer
        Get
            ' The up-down value is a Decimal, so Convert.ToInt32 rounds it to the nearest whole
            ' number.
            Return Convert.ToInt32(udFirst.Value)
        End Get
    End Property

    Friend ReadOnly Property CountToRetieve() As Integer
        Get
            Return Convert.ToInt32(udCount.Value)
        End Get
    End Property


    '#End Region
    ''------------------------------------------------------------------------------------------------------------------
    '#Region " Event handlers "

    Private Sub frmUOPRetrievalSetup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Both rows add their subitems in the same order, so index, date, time, value and flags
        ' line up column by column.
        Dim item As ListViewItem = lv.Items.Add("First Rec")
        item.SubItems.Add(_firstRecord.Index.ToString())
        item.SubItems.Add(_firstRecord.Date.MM.ToString() & "/" & _firstRecord.Date.DD.ToString() & "/" & _firstRecord.Date.YYYY.ToString())
        item.SubItems.Add(_firstRecord.Time.HH.ToString() & ":" & _firstRecord.Time.MM.ToString() & ":" & _firstRecord.Time.SS.ToString("F3"))
        item.SubItems.Add(_firstRecord.MeasuredValue.ToString("F3"))
        item.SubItems.Add(_firstRecord.Flags)

        item = lv.Items.Add("Last Rec")
        item.SubItems.Add(_lastRecord.Index.ToString())
        item.SubItems.Add(_lastRecord.Date.MM.ToString() & "/" & _lastRecord.Date.DD.ToString() & "/" & _lastRecord.Date.YYYY.ToString())
        item.SubItems.Add(_lastRecord.Time.HH.ToString() & ":" & _lastRecord.Time.MM.ToString() & ":" & _lastRecord.Time.SS.ToString("F3"))
        If Double.IsInfinity(_lastRecord.MeasuredValue) Then 'If value is infinity then don't try and format it.
            item.SubItems.Add(_lastRecord.MeasuredValue.ToString())
        Else
            item.SubItems.Add(_lastRecord.MeasuredValue.ToString("F3"))
        End If
        item.SubItems.Add(_lastRecord.Flags)

        ' The span is inclusive and is appended to the label's existing text, so the first index
        ' 10 and the last index 25 give 16.
        lblTotalRecorded.Text &= CInt(_lastRecord.Index - _firstRecord.Index + 1).ToString()
        lblTotalRemaining.Text &= (MAX_UOP_RECORDS_AVAILABLE - (_lastRecord.Index - _firstRecord.Index + 1)).ToString()

        ' udCount's maximum is the whole span whatever index udFirst holds.
        udFirst.Minimum = _firstRecord.Index
        udFirst.Maximum = _lastRecord.Index
        udCount.Minimum = 1
        udCount.Maximum = CInt(_lastRecord.Index - _firstRecord.Index + 1)

    End Sub

    ''' <summary>
    ''' With udFirst at 20 and the last index at 25, the count becomes 6. The result always fits
    ''' udCount's range because udFirst cannot go below the first index.
    ''' </summary>
    Private Sub cmdRetrieveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRetrieveAll.Click
        ' Takes every record from the first record chosen in udFirst up to the last one.
        udCount.Value = CInt(_lastRecord.Index - udFirst.Value + 1)
    End Sub

    '#End Region
    ''------------------------------------------------------------------------------------------------------------------
End Class
