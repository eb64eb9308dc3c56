Imports System.ComponentModel

''' <summary>
''' Combo box whose Items are rebuilt from MasterList, keeping only the entries that contain the
''' typed text.
''' </summary>
Public Class CustomCBO
    Inherits ComboBox

    Friend _masterList() As String
    <DefaultValue(True), Description("Master list search will be case insensitive if True")> _
    Public Property CaseInsensitive() As Boolean
        Get
            Return _caseInsensitive
        End Get
        Set(ByVal value As Boolean)
            _caseInsensitive = value
        End Set
    End Property

    Private _caseInsensitive As Boolean = True

    ''' <summary>
    ''' An empty str lists every master entry. When CaseInsensitive is True the match ignores
    ''' case; otherwise Contains compares case-sensitively. MasterList must be set
    ''' before this runs.
    ''' </summary>
    Private Sub SelectFromMasterList(ByVal str As String)
        Dim L As New List(Of String)
        Dim S As String
        Dim Test As Boolean

        'fills the original list used when the control is empty
        'the original list is refined as characters are being entered 
        'in the control.

        Items.Clear()

        If str.Length = 0 Then 'fill the list with the complete _masterList
            For Each S In _masterList
                L.Add(S)
            Next
        Else
            For Each S In _masterList
                'This works regardless where in the current string the 
                'characters are being entered.
                'The current str can be any set of Unicode characters.
                Test = If(_caseInsensitive, S.IndexOf(str, StringComparison.OrdinalIgnoreCase) >= 0, S.Contains(str))
                If Test Then
                    L.Add(S)
                End If
            Next
        End If

        Dim A() As String = L.ToArray

        Items.AddRange(A)
    End Sub

    'Assignment variables are required for this property since the 
    'property type is an array, otherwise the Clone() method is not accepted by
    'the compiler.
    Friend Property MasterList() As String()

        Get
            Return _masterList
        End Get

        Set(ByVal value() As String)
            'the "value" variable works as variable within the property assignment 
            '("=") and called property name and is an array of the same type
            'as the declared type of the property.
            _masterList = value.Clone
        End Set

    End Property

    ''' <summary>
    ''' This empty override has no MyBase call, so the TextChanged event is not raised to
    ''' subscribers.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only where it is attached with AddHandler, as do
    ''' KeyPress and KeyUp.
    ''' </summary>
    Private Sub CustomCBO_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SelectFromMasterList(Me.Text)
    End Sub

    ''' <summary>
    ''' Only letters, digits, "*", ":" and "?" are processed. The new text is built here, and
    ''' Handled is set so the control does not insert the key a second time.
    ''' </summary>
    Friend Sub CustomCBO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim SelectStart As Integer = Me.SelectionStart
        Dim SelLen As Integer = Me.SelectionLength
        Dim TestStr As String = Me.Text
        Dim EnteredText As String
        Dim UCase As Char
        Dim Part1, Part2 As String

        If _caseInsensitive Then
            UCase = Char.ToUpper(e.KeyChar)
        Else
            UCase = e.KeyChar
        End If

        'Only pertinent and valid keys are processed here and 
        'invalid keys space are ignored
        If Char.IsLetterOrDigit(e.KeyChar) OrElse "*:?".Contains(e.KeyChar) Then

            If SelLen > 0 Then 'Remove the selected characters, note that. SelectionLength implies that,
                'e.g., SelectionStart = aCBO.Text.Length - 1; SelectionLength = 1
                Part1 = TestStr.Substring(0, SelectStart)           'Remember, SelectionStart is the beginning of the selection. The function 
                Part2 = TestStr.Substring(SelectStart + SelLen, TestStr.Length - (SelectStart + SelLen))
                ' With CaseInsensitive on, "ABCD" with start 1, length 2 and key "x" gives "AXD",
                ' with the caret after the typed character, 2.
                EnteredText = Part1 + UCase + Part2
                SelectStart = Part1.Length + 1 'SelectionStart, then, will be set to the location of the selected and UCase variables
                Me.Text = EnteredText
            ElseIf TestStr.Length > 0 Then
                ' For example, "ABCD" with caret 1 and key "e" gives "AEBCD" and caret 2. Caret
                ' positions at Length append at the end instead.
                If SelectStart < TestStr.Length Then 'No characters had been selected, so look at the location of the cursor
                    'then based on whether the the new character is inserted in the beginning or the in the middle of a
                    'string, begin or end, then handle it accordingly.
                    EnteredText = TestStr.Substring(0, SelectStart) + UCase + TestStr.Substring(SelectStart, TestStr.Length - SelectStart)
                    Me.Text = EnteredText
                    If SelectStart < Me.Text.Length - 1 Then
                        SelectStart += 1
                    End If
                    SelLen = 0
                Else    'SelectStart >= TestStr.Length
                    EnteredText = TestStr & UCase
                    Me.Text = EnteredText
                    SelectStart = Me.Text.Length
                    SelLen = 0
                End If
            Else
                EnteredText = UCase.ToString
                Me.Text = EnteredText
                SelectStart = Me.Text.Length
                SelLen = 0
            End If

            SelLen = 0

            SelectFromMasterList(Me.Text)

            ' Caret and selection are set after the list refill, so the values computed above are
            ' the ones left on the control.
            Me.SelectionStart = SelectStart
            Me.SelectionLength = SelLen

            e.Handled = True

        ElseIf e.KeyChar = Chr(114) Then 'r
            Me.DroppedDown = False
            SelectFromMasterList(Me.Text)
            Me.SelectionStart = Me.Text.Length
            Me.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Delete and Backspace are seen on key up, after the control has already edited Text, so the
    ''' filter uses the edited text.
    ''' </summary>
    Friend Sub CustomCBO_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim SelectStart As Integer = Me.SelectionStart
        Dim SelLen As Integer = Me.SelectionLength
        Dim blnIsArrowKey As Boolean = (e.KeyCode = Keys.Delete)
        Dim blnIsBackSpace As Boolean = (e.KeyCode = Keys.Back)
        Dim CurText As String = Me.Text

        'Only pertinent and valid keys are processed here and 
        'invalid keys pace are ignored

        If blnIsArrowKey OrElse blnIsBackSpace Then

            SelectFromMasterList(CurText)
            Me.SelectionStart = SelectStart
            Me.SelectionLength = SelLen

            e.Handled = True

        End If
    End Sub

End Class
