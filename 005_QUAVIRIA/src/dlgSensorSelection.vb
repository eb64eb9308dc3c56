''' <summary>
''' A dialog that lists sensors in a ListView, one row per sensor with an index, a serial number and
''' a third column, and hands back the serial numbers the user selected or checked. When shown, it
''' fills the list from the tree view given through TV. Normally it matches each tree node's second
''' child against the device serial of the open sensor and simulated-sensor child forms of the main
''' form. With StartingUp set, it copies the tree's child nodes directly instead. Callers set TV,
''' and optionally PreselectTheseSNs, SingleSelectionOnly or NoCheckBoxes, before showing it, then
''' read the result properties after it closes.
''' </summary>
Public Class dlgSensorSelection
    ''' <summary>
    ''' Chooses which branch of the Shown handler fills the list, and whether preselection runs.
    ''' </summary>
    Friend StartingUp As Boolean = False
    Private _treeView As TreeView
    Friend parentForm As frmMain
    ''' <summary>
    ''' Tab-separated serial numbers to highlight once the list is built, for example "A1" &amp;
    ''' vbTab &amp; "B2"; applied only when StartingUp is False.
    ''' </summary>
    Friend PreselectTheseSNs As String = Nothing

    ''' <summary>
    ''' Must be assigned before the dialog is shown, because the Shown handler loops over its nodes
    ''' and copies its Tag onto every row.
    ''' </summary>
    Friend WriteOnly Property TV() As TreeView
        Set(ByVal value As TreeView)
            _treeView = value
        End Set
    End Property

    ''' <summary>
    ''' Suited to SelectedSerialNumber: one row at a time, no checkboxes, and the select-all button
    ''' is hidden.
    ''' </summary>
    Friend Sub SingleSelectionOnly()
        lv.MultiSelect = False
        lv.CheckBoxes = False
        cmdSelectAll.Visible = False
    End Sub
    Friend Sub NoCheckBoxes()
        lv.CheckBoxes = False
    End Sub
    ''' <summary>
    ''' Compares each split serial exactly against the second column of every row and selects the
    ''' matches. Only the whole string is trimmed, so a space beside a tab stays part of that serial
    ''' and will not match. A serial listed twice just selects its row again.
    ''' </summary>
    Friend Sub PreselectSNs()
        If IsNothing(PreselectTheseSNs) = False Then
            If PreselectTheseSNs.Trim.Length > 0 Then
                Dim SNs() As String = PreselectTheseSNs.Trim.Split(vbTab)
                If SNs.Count > 0 Then
                    If lv.Items.Count > 0 Then
                        For k As Integer = 0 To SNs.Length - 1
                            For Each item As ListViewItem In lv.Items
                                If SNs(k) = item.SubItems(1).Text Then item.Selected = True
                            Next
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    Friend Property ShowSelecteDontAskButton() As Boolean
        Get
            Return chkSelectAllDoNotAsk.Visible
        End Get
        Set(ByVal value As Boolean)
            chkSelectAllDoNotAsk.Visible = value
        End Set
    End Property

    Friend ReadOnly Property SelectedCount() As Integer
        'This property counts the selected objects in the ListView
        Get
            Return lv.SelectedItems.Count
        End Get
    End Property

    Friend ReadOnly Property CheckedCount() As Integer
        'This property counts the checked objects in the ListView
        Get
            Return lv.CheckedItems.Count
        End Get
    End Property


    ''' <summary>
    ''' Needs at least one selected row, since it indexes SelectedItems(0); with several selected it
    ''' returns the first in that collection.
    ''' </summary>
    Friend Function SelectedSerialNumber() As String
        Return lv.SelectedItems(0).SubItems(1).Text
    End Function

    Friend ReadOnly Property SelectedSerialNumbers() As String()
        Get
            'This property returns a string() containing a serial number of sensor(s) that are selected.
            Dim SerialNumbers(-1) As String
            If lv.SelectedItems.Count > 0 Then
                Dim i As Integer = 0
                ' The array starts empty, so callers get a zero-length array rather than Nothing
                ' when nothing is selected.
                ReDim Preserve SerialNumbers(lv.SelectedItems.Count - 1)
                For Each item As ListViewItem In lv.SelectedItems
                    SerialNumbers(i) = item.SubItems(1).Text
                    i += 1
                Next
            End If
            Return SerialNumbers
        End Get
    End Property
    Friend ReadOnly Property CheckedSerialNumbers() As String()
        Get
            'This property returns a string() containing a serial number of sensor(s) that are checked.
            Dim SerialNumbers(-1) As String
            If lv.CheckedItems.Count > 0 Then
                Dim i As Integer = 0
                ' The array is sized to the checked count so each checked row fills one slot in
                ' collection order.
                ReDim Preserve SerialNumbers(lv.CheckedItems.Count - 1)
                For Each item As ListViewItem In lv.CheckedItems
                    SerialNumbers(i) = item.SubItems(1).Text
                    i += 1
                Next
            End If
            Return SerialNumbers
        End Get
    End Property
    Friend ReadOnly Property SelectedItems() As ListView.SelectedListViewItemCollection
        Get
            Return Me.lv.SelectedItems
        End Get
    End Property
    ''' <summary>
    ''' Reads the checked rows, not the selected ones, and returns the number in each row's first
    ''' column.
    ''' </summary>
    Friend ReadOnly Property SelectedItemsIndices() As Integer()
        Get
            'Lists the indeces of the checked items
            Dim i As Integer = 0
            ' With no checked rows the upper bound is -1, which gives an empty array.
            Dim isn(lv.CheckedItems.Count - 1) As Integer
            If isn.Count > 0 Then
                For Each item As ListViewItem In lv.CheckedItems
                    ' The first column holds index text; non-numeric text makes the conversion
                    ' throw.
                    isn(i) = CLng(item.SubItems(0).Text)
                    i += 1
                Next
            End If
            Return isn
        End Get
    End Property
    Friend ReadOnly Property SelectAllDoNotAsk() As Boolean
        Get
            'This property returns If the user has requested to skip the selection dialog
            Return chkSelectAllDoNotAsk.Checked
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set before Close so the caller's ShowDialog returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSensorSelection_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


        ' Builds rows only for sensor windows that are currently open and belong to a device in
        ' the tree.
        If StartingUp = False Then
            'Loop throug each device in the tree and build this form
            For Each tn As TreeNode In _treeView.Nodes
                'Loop through every sensor open and see if it matches the node in the tree
                For Each frm As System.Windows.Forms.Form In frmMain.MdiChildren
                    If TypeOf (frm) Is frmSensor Then
                        Dim f As frmSensor = DirectCast(frm, frmSensor)
                        Dim S As CSensorID = f._ID
                        ' The device serial is taken from each tree node's second child, so every
                        ' node needs at least two children.
                        If f.devSN = tn.Nodes(1).Text Then
                            Dim lvItem As ListViewItem = lv.Items.Add(CStr(S.Index))
                            lvItem.SubItems.Add(S.SN)
                            lvItem.SubItems.Add(S.Path)
                            lvItem.Tag = _treeView.Tag
                        End If
                    ElseIf TypeOf (frm) Is frmSimSensor Then
                        Dim f As frmSimSensor = DirectCast(frm, frmSimSensor)
                        Dim S As CSensorID = f._ID
                        If f.devSN = tn.Nodes(1).Text Then
                            Dim lvItem As ListViewItem = lv.Items.Add(CStr(S.Index))
                            lvItem.SubItems.Add(S.SN)
                            lvItem.SubItems.Add(S.Path)
                            lvItem.Tag = _treeView.Tag
                        End If
                    End If
                Next
            Next
            ' Runs after all rows exist, because it can only select rows already in the list.
            PreselectSNs()
        Else
            'Loop throug each device in the tree and build this form
            For Each tn As TreeNode In _treeView.Nodes
                ' The startup branch reads child nodes 0, 1 and 3 as the three columns, so each
                ' node needs at least four children.
                Dim lvItem As ListViewItem = lv.Items.Add(tn.Nodes(0).Text)
                lvItem.SubItems.Add(tn.Nodes(1).Text)
                lvItem.SubItems.Add(tn.Nodes(3).Text)
                lvItem.Tag = _treeView.Tag
            Next

        End If

    End Sub

    ''' <summary>
    ''' Ctrl+C copies every selected row as three tab-separated columns, one line per row; two
    ''' selected rows give two lines.
    ''' </summary>
    Private Sub lv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyDown
        Dim s As String = Nothing
        If e.Control = True Then
            If e.KeyCode = Keys.C Then
                If lv.SelectedItems.Count > 0 Then
                    For Each lvItem As ListViewItem In lv.SelectedItems
                        s &= lvItem.SubItems(0).Text & vbTab & lvItem.SubItems(1).Text & vbTab & lvItem.SubItems(2).Text & vbNewLine
                    Next
                    Clipboard.Clear()
                    Clipboard.SetText(s)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' In checkbox mode every row is checked, otherwise every row is selected, matching which
    ''' result property the caller will read.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        If lv.CheckBoxes = True Then
            If lv.Items.Count > 0 Then
                For Each lvItem As ListViewItem In lv.Items
                    lvItem.Checked = True
                Next
            End If
        Else
            If lv.Items.Count > 0 Then
                For Each lvItem As ListViewItem In lv.Items
                    lvItem.Selected = True
                Next
            End If
        End If
        ' Focus goes back to the list, so keyboard input such as Ctrl+C reaches it.
        lv.Focus()
    End Sub
End Class
