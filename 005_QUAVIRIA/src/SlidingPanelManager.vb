' Lets a panel collapse to a narrow strip and expand again when its button is clicked, and lets
' the user drag the open panel's right edge to resize it. Two widths are kept:
' _panelResizingRefWidth follows the open width after each drag, and _panelSlidingWidth is the
' width restored on the next open. The mouse handlers work in order: MouseMove arms the resize
' cursor, MouseDown starts a drag only if that cursor is set, MouseMove then sizes the panel while
' the mouse is captured, and MouseUp commits the width. Clicks raise PanelClosing or PanelOpening,
' then animate the width in about twenty 10 ms steps on the UI thread.
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Public Class SlidingPanelManager
    ''' <summary>
    ''' Replaced in the constructor by the button width plus 2, so the collapsed strip just fits the
    ''' button.
    ''' </summary>
    Private CLOSED_WIDTH As Integer = 20
    ''' <summary>
    ''' Drag limits in pixels; a drag is also held to 90 percent of the parent's client width.
    ''' </summary>
    Private MINIMUM_RESIZE_WIDTH As Integer = 50
    Private MAXIMUM_RESIZE_WIDTH As Integer = 500

    Private _panelResizingRefWidth As Integer
    Private _panelSlidingWidth As Integer

    Dim WithEvents _mainForm As Form
    Dim WithEvents _slidingPanel As Panel
    Dim WithEvents _slideCtl As Button
    Dim _imgList As ImageList
    Dim _blnOpen As Boolean
    Dim _oldSize As Integer
    Dim _newSize As Integer

    'the reference location for resizing the sliding panel
    Dim mouseRef As Point

    ''' <summary>
    ''' Events notifying the hosting Form
    ''' </summary>
    Friend Event PanelClosing(ByVal sendor As Object, ByVal e As EventArgs)
    Friend Event PanelOpening(ByVal sendor As Object, ByVal e As EventArgs)

    Private Sub _slidingPanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _slidingPanel.MouseDown
        'if the mouse is down at a certain place of the sliding panel
        'then the sliding panel can start resizing
        If e.Location.X > _slidingPanel.Width - 10 And _
            e.Location.Y > _slideCtl.Height * 2 And _
            _blnOpen Then
            ' A drag starts only if MouseMove has already set the resize cursor, which needs the
            ' press in the rightmost 10 pixels, below twice the button height, while the panel is
            ' open.
            If _slidingPanel.Cursor = System.Windows.Forms.Cursors.SizeWE Then
                'save the current with of the sliding panel
                _oldSize = _slidingPanel.Width

                'get the reference location that mouse location pivots around.
                mouseRef = _slidingPanel.PointToScreen(e.Location)

                'save the reference width
                _panelResizingRefWidth = _slidingPanel.Width

                'capture the mouse
                _slidingPanel.Capture = True
            End If
        End If
    End Sub
    Private Sub _slidingPanel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _slidingPanel.MouseLeave
        If Not _slidingPanel.Capture Then
            _slidingPanel.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    Private Sub _slidingPanel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _slidingPanel.MouseMove
        Dim tempWidth As Integer

        If Not _slidingPanel.Capture Then
            If e.Location.X > _slidingPanel.Width - 10 And _
                e.Location.Y > _slideCtl.Height * 2 And _
                _blnOpen Then
                ' ClientRectangle.Left is always 0, so the resize cursor appears only when the
                ' panel sits at its parent's left edge.
                If _slidingPanel.Left = _slidingPanel.ClientRectangle.Left Then
                    _slidingPanel.Cursor = System.Windows.Forms.Cursors.SizeWE
                End If
            Else
                _slidingPanel.Cursor = System.Windows.Forms.Cursors.Default
            End If
        Else
            If _slidingPanel.Capture And _slidingPanel.Cursor = System.Windows.Forms.Cursors.SizeWE Then
                ' The new width is the width at press plus the horizontal screen distance moved;
                ' for example, reference 200, press at screen X 300 and mouse now at 350 give 250.
                tempWidth = _panelResizingRefWidth + (_slidingPanel.PointToScreen(e.Location).X - mouseRef.X)
                ' Past a limit the width snaps to that limit only if the panel is currently wider
                ' than it; otherwise it stays where it is.
                If tempWidth <= MINIMUM_RESIZE_WIDTH Then
                    If _slidingPanel.Width > MINIMUM_RESIZE_WIDTH Then
                        _slidingPanel.Width = MINIMUM_RESIZE_WIDTH
                    End If
                ElseIf tempWidth >= MAXIMUM_RESIZE_WIDTH Then
                    If _slidingPanel.Width > MAXIMUM_RESIZE_WIDTH Then
                        _slidingPanel.Width = MAXIMUM_RESIZE_WIDTH
                    End If
                Else
                    If tempWidth <= 0.9 * _slidingPanel.Parent.ClientRectangle.Width Then
                        _slidingPanel.Width = tempWidth
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub _slidingPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _slidingPanel.MouseUp
        _newSize = _slidingPanel.Width
        _slidingPanel.Capture = False
        ' This also runs after plain clicks, keeping the reference equal to the current width so
        ' the close check in the click handler passes.
        _panelResizingRefWidth = _slidingPanel.Width
    End Sub


    Private Sub slideLeftCtl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _slideCtl.Click
        Dim objTmp As Control
        Dim i As Integer

        ' A click while the mouse is captured for a drag is ignored.
        If _slidingPanel.Capture = True Then
        ElseIf _blnOpen Then 'is current opened then slide left/close
            'can not slide if it is not at the right size
            If (_slidingPanel.Width <> _panelResizingRefWidth) Then Exit Sub
            RaiseEvent PanelClosing(Me, EventArgs.Empty)
            'hide controls if the panel was not closed
            For Each objTmp In _slidingPanel.Controls
                If objTmp IsNot _slideCtl Then
                    objTmp.Visible = False
                End If
            Next objTmp

            _blnOpen = False
            _panelSlidingWidth = _panelResizingRefWidth
            'doing the sliding effect
            For i = _panelSlidingWidth To CLOSED_WIDTH Step Math.Min(-1, CInt((CLOSED_WIDTH - _panelSlidingWidth) / 20))
                _slidingPanel.Width = i
                'pausing
                System.Threading.Thread.Sleep(10)
            Next i
            _slidingPanel.Width = CLOSED_WIDTH
            _slideCtl.Image = _imgList.Images(1)

        Else 'slide right/open

            'can not slide if it is already at the closed side
            If (_slidingPanel.Width <> CLOSED_WIDTH) Then Exit Sub
            RaiseEvent PanelOpening(Me, EventArgs.Empty)

            'doing the sliding effect
            For i = CLOSED_WIDTH To _panelSlidingWidth Step Math.Max(1, CInt((_panelSlidingWidth - CLOSED_WIDTH) / 20))
                _slidingPanel.Width = i
                'pausing
                System.Threading.Thread.Sleep(10)
            Next i
            ' Children are shown only after the panel reaches full width, the reverse of the close
            ' path, which hides them before shrinking.
            For Each objTmp In _slidingPanel.Controls
                If objTmp IsNot _slideCtl Then
                    objTmp.Visible = True
                End If
            Next
            _slidingPanel.Width = _panelSlidingWidth
            _slideCtl.Image = _imgList.Images(0)
            _blnOpen = True
        End If
    End Sub


    Friend Sub New(ByVal pnl As Panel, ByVal slideCtl As Button, ByVal imgList As ImageList, ByVal isOpen As Boolean)
        _mainForm = pnl.Parent
        _slidingPanel = pnl
        _imgList = imgList

        ' Both widths start from the panel's current width, which is the width restored the next
        ' time it opens.
        _panelResizingRefWidth = _slidingPanel.Width
        _panelSlidingWidth = _slidingPanel.Width

        _slideCtl = slideCtl
        _blnOpen = isOpen

        'modify the closed width
        CLOSED_WIDTH = slideCtl.Width + 2
    End Sub
End Class
