' A combo box that narrows its drop-down items to the master-list entries containing the typed
' text. Letters, digits and "*", ":" and "?" are put into Text by hand, then the items are rebuilt
' from the master list and the caret is put back. Delete and Backspace are left to the control and
' refiltered on key up. MasterList must be set before any key or focus event, since filtering
' walks that array.
Option Explicit On
Option Strict On

Public Class CustomCBO : Inherits ComboBox
    ''' <summary>
    ''' The full set of entries that Items is rebuilt from on each filter.
    ''' </summary>
    Friend _masterList() As String
    Private _caseInsensitive As Boolean = True

#Region " Master list search "
    Friend Sub CustomCBO_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim newText As String = ""
        Dim newChar As Char = e.KeyChar
        Dim selStart As Integer = SelectionStart
        Dim selLength As Integer = SelectionLength
        Dim start As String = Text
        If _caseInsensitive Then
            ' Typed letters go in as upper case in this mode; matching ignores case, so filtering
            ' is unaffected.
            newChar = Char.ToUpper(e.KeyChar)
        End If
        If Char.IsLetterOrDigit(e.KeyChar) Or "*:?".Contains(e.KeyChar) Then
            'Value and search pattern may not take all characters
            If selLength > 0 Then
                Dim before As String = start.Substring(0, selStart)
                Dim after As String = start.Substring(selStart + selLength, start.Length - (selStart + selLength))
                newText = before & newChar & after
                ' The caret goes after the new char: "abcd" with "bc" selected
                ' plus "x" gives "axd", caret 2.
                selStart = selStart + 1
                Text = newText
            Else
                If start.Length > 0 Then
                    If selStart < start.Length Then
                        newText = start.Substring(0, selStart) & newChar & start.Substring(selStart, start.Length - selStart)
                        Text = newText
                        ' This is always true here, since Text grew by one: caret 1 in "abcd" plus
                        ' "x" gives "axbcd" and caret 2.
                        If selStart < Text.Length - 1 Then
                            selStart += 1
                        End If
                        selLength = 0
                    Else
                        newText = start & newChar
                        Text = newText
                        selStart = Text.Length
                        selLength = 0
                    End If
                Else
                    newText = newChar
                    Text = newText
                    selStart = Text.Length
                    selLength = 0
                End If
            End If
            selLength = 0
            ' Items are rebuilt first and the saved caret is applied after, so the caret ends up
            ' just past the typed character.
            SelectFromMasterList(Text)
            SelectionStart = selStart
            SelectionLength = selLength
            ' Text is already set by hand, so the control's own insertion is cancelled to keep the
            ' character from appearing twice.
            e.Handled = True
        ElseIf e.KeyChar = vbCr Then
            ' Enter closes the list, refilters with the final text and puts the caret at the end.
            DroppedDown = False
            SelectFromMasterList(Text)
            SelectionStart = Text.Length
            SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' KeyUp comes after the control has applied the deletion, so Text already holds the shortened
    ''' value to filter with.
    ''' </summary>
    Friend Sub CustomCBO_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Dim selStart As Integer = SelectionStart
        Dim selLength As Integer = SelectionLength
        Dim bDelete As Boolean = e.KeyCode = Keys.Delete
        Dim bBackspace As Boolean = e.KeyCode = Keys.Back
        Dim start As String = Text
        If bDelete Or bBackspace Then
            SelectFromMasterList(start)
            SelectionStart = selStart
            SelectionLength = selLength
            e.Handled = True
        End If
    End Sub

    <ComponentModel.DefaultValue(True), _
     ComponentModel.Description("Master list search will be case insensitive if True")> _
    Public Property CaseInsensitive() As Boolean
        Get
            Return _caseInsensitive
        End Get
        Set(value As Boolean)
            _caseInsensitive = value
        End Set
    End Property

    ''' <summary>
    ''' Lists every master entry containing str. With CaseInsensitive on, the match
    ''' ignores case; otherwise it is case-sensitive. MasterList
    ''' must be set first; an empty str lists all.
    ''' </summary>
    Private Sub SelectFromMasterList(str As String)
        Dim searchList As New List(Of String)
        Items.Clear()
        If str.Length = 0 Then
            For Each txt As String In _masterList
                searchList.Add(txt)
            Next
        Else
            For Each txt As String In _masterList
                ' Contains is a case-sensitive ordinal check; the other branch uses the current
                ' culture and ignores case.
                If If(_caseInsensitive, txt.IndexOf(str, StringComparison.CurrentCultureIgnoreCase) >= 0, txt.Contains(str)) Then searchList.Add(txt)
            Next
        End If
        Items.AddRange((searchList.ToArray))
    End Sub

    Friend Property MasterList As String()
        Get
            Return _masterList
        End Get
        Set(value As String())
            ' The copy keeps later changes to the caller's array out of the list; a Nothing value
            ' throws on Clone.
            _masterList = CType(value.Clone, String())
        End Set
    End Property

    ''' <summary>
    ''' There is no base call, so the TextChanged event is not raised for this control.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
    End Sub

    Private Sub CustomCBO_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' Refilters on focus so that Items matches whatever Text holds.
        SelectFromMasterList(Me.Text)
    End Sub
#End Region
End Class
