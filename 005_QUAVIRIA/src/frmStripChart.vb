' Hosts a strip chart control that plots values pushed by measurement sources, alongside a
' property grid and toolbar controls that drive the chart. Sources are held in a collection keyed
' by serial number. AddSource subscribes to a source's NewData event, and RemoveSource or
' RemoveAllSources unsubscribe it. NewData forwards a value only while its source is still in that
' collection. The window title is rebuilt after each membership change. Printing and saving first
' copy the chart's on-screen pixels into a bitmap, which the print handler scales onto the page;
' PrintForm can swap in print colours and restores them afterwards.
Imports System.Drawing.Printing

Public Class frmStripChart
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSink

#Region " Constructors "
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization code after InitializeComponent().
    End Sub
#End Region

#Region " Data Members "
    ''' <summary>
    ''' Source collection keyed by each source's SN. It stays Nothing until the first AddSource, and
    ''' SetText treats Nothing and empty alike.
    ''' </summary>
    Private MS As Collection
    Private cntr As Integer = 0
    ''' <summary>
    ''' When set, MDIResize snaps the height to the parent, but any Resize event clears it again.
    ''' </summary>
    Private lockHeight As Boolean = False
    ''' <summary>
    ''' -1 means no index yet; SetText fetches one from frmMain.NextDummyId once and keeps it for
    ''' the form's lifetime.
    ''' </summary>
    Private windowIndex As Integer = -1
#End Region

#Region " Form Methods "

#Region " Properties "
    Private _initLocation As Point
    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            Me._initLocation = value
        End Set
    End Property
#End Region

#Region " Subs "
    Private Declare Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer


    Private Sub SetToLockedHeight()
        ' Fills the parent's client height minus the toolbar and 5 pixels; for example, a client
        ' height of 600 and a toolbar of 25 give 570.
        Me.Height = frmMain.ClientRectangle.Height - frmMain.tsMain.Height - 5
    End Sub

    Friend Sub MDIResize()
        If lockHeight = True Then
            SetToLockedHeight()
        End If
    End Sub

    ''' <summary>
    ''' Counts only the first 20 samples. The property grid is refreshed on each of those, then no
    ''' longer per sample.
    ''' </summary>
    Private _initialCounts As Integer = 0
    Friend Function DataSourceSlotAvailable(ByVal sn As String) As Boolean
        Return UStripChart1.DataSourceSlotAvailable(sn)
    End Function

    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSink.NewData
        If _initialCounts < 20 Then
            _initialCounts += 1
            pgAppearance.Refresh()
        End If

        ' Values from a source whose SN is not in MS are dropped rather than plotted.
        If Me.MS.Contains(source.SN) Then
            UStripChart1.NewData(source, value)
        End If
    End Sub

    ''' <summary>
    ''' Builds the title as Tag[index]: followed by the SNs, or "Unassigned" when there are none;
    ''' for example, Tag "Chart", index 3 and sources A and B give "Chart[3]: A, B". Tag must be
    ''' set, since ToString is called on it.
    ''' </summary>
    Private Sub SetText()
        If windowIndex < 0 Then
            windowIndex = frmMain.NextDummyId()
        End If
        If IsNothing(Me.MS) Then
            Me.Text = Me.Tag.ToString + "[" + windowIndex.ToString + "]: " + "Unassigned"
        ElseIf Me.MS.Count = 0 Then
            Me.Text = Me.Tag.ToString + "[" + windowIndex.ToString + "]: " + "Unassigned"
        Else
            Me.Text = Me.Tag.ToString + "[" + windowIndex.ToString + "]:"
            Dim source As IMeasurementSource
            For Each source In Me.MS
                ' The first SN follows the colon with a space and later ones get a comma. An SN
                ' that itself ends in ":" would make the next one join with a space instead.
                If Me.Text.Trim.Last = ":" Then
                    Me.Text = Me.Text + " " + source.SN
                Else
                    Me.Text = Me.Text + ", " + source.SN
                End If
            Next
        End If
    End Sub
#End Region

#End Region

#Region " Property Page Items "
    Friend Sub RefreshPropertyPage()
        pgAppearance.Refresh()
    End Sub
#End Region

#Region " Interface Methods "
    ''' <summary>
    ''' Unsubscribes each source before removing it by its SN key, so no further NewData arrives
    ''' from it. The title is rebuilt only if the collection exists.
    ''' </summary>
    Friend Sub RemoveAllSources()
        If Not IsNothing(Me.MS) Then
            If Me.MS.Count > 0 Then
                Dim source As IMeasurementSource
                Dim item As Object
                For Each item In Me.MS
                    source = item
                    RemoveHandler source.NewData, AddressOf Me.NewData
                    Me.MS.Remove(source.SN)
                Next
            End If
            SetText()
        End If
    End Sub

    ''' <summary>
    ''' A source that is not registered is ignored. SetText still runs, so the title shows
    ''' "Unassigned" when MS is Nothing.
    ''' </summary>
    Public Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        If Not IsNothing(Me.MS) AndAlso Me.MS.Count > 0 Then
            If Me.MS.Contains(source.SN) Then
                RemoveHandler source.NewData, AddressOf Me.NewData
                Me.MS.Remove(source.SN)
            End If
        End If
        Call SetText()
    End Sub


    ''' <summary>
    ''' The collection is created on first use. A second add with the same SN is skipped, so the
    ''' handler is never attached twice for one key.
    ''' </summary>
    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource
        If IsNothing(Me.MS) Then
            Me.MS = New Collection
        End If

        If Not Me.MS.Contains(source.SN) Then
            Me.MS.Add(source, source.SN, Nothing, Nothing)
            AddHandler source.NewData, AddressOf Me.NewData
        End If
        SetText()
        pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' Returns the live collection itself, which is Nothing before any AddSource.
    ''' </summary>
    Public Function Sources() As Collection Implements IMeasurementSink.Sources
        Return Me.MS
    End Function

#End Region

#Region " Windows Event Handlers "
    Private Sub frmStripChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Repaint the whole form on resize and draw off-screen to reduce flicker.
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True
    End Sub

    Private Sub frmStripChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any resize, including a user drag, releases the locked height.
        lockHeight = False
    End Sub
#End Region

#Region " Form Event Handlers "
    Private Sub frmStripChart_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The title and the chart's MDI parent are set here, once the form has its parent and Tag.
        ' The grid edits the chart's ControlInterface.
        Call SetText()

        UStripChart1.MDIParent = Me.MdiParent
        pgAppearance.SelectedObject = UStripChart1.ControlInterface
    End Sub
#End Region

#Region " UStripChart Interface Methods "
    Private tmpImg As Bitmap
    ''' <summary>
    ''' Refreshes first so the screen shows the current chart, then copies those screen pixels into
    ''' tmpImg. Anything covering the chart would be captured too, which is why callers bring the
    ''' form to the front and make it topmost.
    ''' </summary>
    Friend Sub CreateImage()
        Me.Refresh()

        If tmpImg IsNot Nothing Then tmpImg.Dispose()
        tmpImg = New Bitmap(UStripChart1.Width, UStripChart1.Height)
        Dim g As Graphics = Graphics.FromImage(tmpImg)
        ' The chart's Location is relative to the client area, so PointToScreen converts it to
        ' screen coordinates for CopyFromScreen.
        g.CopyFromScreen(PointToScreen(UStripChart1.Location), New Point(0, 0), UStripChart1.Size)
        g.Dispose()
    End Sub

    Friend Sub PrintForm(ByVal useDefaultPrintColors As Boolean)
        Me.BringToFront()


        ' Location, size and colours are saved only when print colours are used, and the Finally
        ' block restores them under the same condition.
        Dim savedColorsAndSize As SavedSizeAndColors
        If useDefaultPrintColors = True Then
            savedColorsAndSize.FormLocation = Me.Location
            savedColorsAndSize.FormSize = Me.Size
            With UStripChart1.ControlInterface
                savedColorsAndSize.Backcolor = .CtlBackGroundColor
                savedColorsAndSize.ForeColor = .CtlForeGroundColor
                savedColorsAndSize.Gridcolor = .CtlGridColor
                savedColorsAndSize.T1.MarkerColor = .CtlMarkerColor1
                savedColorsAndSize.T1.TraceColor = .CtlTraceColor1
                savedColorsAndSize.T2.MarkerColor = .CtlMarkerColor2
                savedColorsAndSize.T2.TraceColor = .CtlTraceColor2
                savedColorsAndSize.T3.MarkerColor = .CtlMarkerColor3
                savedColorsAndSize.T3.TraceColor = .CtlTraceColor3
                savedColorsAndSize.T4.MarkerColor = .CtlMarkerColor4
                savedColorsAndSize.T4.TraceColor = .CtlTraceColor4
            End With
        End If
        If useDefaultPrintColors = True Then
            With UStripChart1.ControlInterface
                .CtlBackGroundColor = Color.White
                .CtlForeGroundColor = Color.Black
                .CtlGridColor = Color.Gray
                .CtlMarkerColor1 = Color.Red
                .CtlTraceColor1 = Color.Red
                .CtlMarkerColor2 = Color.Blue
                .CtlTraceColor2 = Color.Blue
                .CtlMarkerColor3 = Color.Green
                .CtlTraceColor3 = Color.Green
                .CtlMarkerColor4 = Color.Cyan
                .CtlTraceColor4 = Color.Cyan
            End With
        End If
        ' Keeps the form above other windows while its pixels are copied.
        Me.TopMost = True
        Try
        Dim savedsize As Size = Me.Size
        CreateImage()
        Me.Size = savedsize
        UStripChart1.Refresh()
        ' Print raises PrintPage, which draws tmpImg as a single landscape page.
        PrintDoc.DefaultPageSettings.Landscape = True
        PrintDoc.Print()
        Finally
        Me.TopMost = False

        If useDefaultPrintColors = True Then
            Me.Location = savedColorsAndSize.FormLocation
            Me.Size = savedColorsAndSize.FormSize
            With UStripChart1.ControlInterface
                .CtlBackGroundColor = savedColorsAndSize.Backcolor
                .CtlForeGroundColor = savedColorsAndSize.ForeColor
                .CtlGridColor = savedColorsAndSize.Gridcolor
                .CtlMarkerColor1 = savedColorsAndSize.T1.MarkerColor
                .CtlTraceColor1 = savedColorsAndSize.T1.TraceColor
                .CtlMarkerColor2 = savedColorsAndSize.T2.MarkerColor
                .CtlTraceColor2 = savedColorsAndSize.T2.TraceColor
                .CtlMarkerColor3 = savedColorsAndSize.T3.MarkerColor
                .CtlTraceColor3 = savedColorsAndSize.T3.TraceColor
                .CtlMarkerColor4 = savedColorsAndSize.T4.MarkerColor
                .CtlTraceColor4 = savedColorsAndSize.T4.TraceColor
            End With
        End If
        UStripChart1.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Snapshot of the form and chart appearance that PrintForm changes for printing.
    ''' </summary>
    Private Structure SavedSizeAndColors
        Public FormLocation As Point
        Public FormSize As Point
        Public Backcolor As Color
        Public ForeColor As Color
        Public Gridcolor As Color
        Public T1 As SavedTraceColors
        Public T2 As SavedTraceColors
        Public T3 As SavedTraceColors
        Public T4 As SavedTraceColors
    End Structure

    Private Structure SavedTraceColors
        Public MarkerColor As Color
        Public TraceColor As Color
    End Structure

    Friend Sub OpenWithData(ByVal str As String)
        UStripChart1.OpenWithData(str)
    End Sub

    Friend Sub Paused()
        UStripChart1.Paused()
    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim printLoc As System.Drawing.Rectangle = e.MarginBounds
        ' The area runs from (10,10) to the right and bottom margin edges: width W+X-10 starting
        ' at 10 ends at X+W.
        printLoc.Size = New Size((printLoc.Size.Width + printLoc.Location.X - 10), (printLoc.Size.Height + printLoc.Location.Y - 10))
        printLoc.Location = New Point(10, 10)
        ' Shrinks one side to keep the image's aspect ratio. An 800x400 image (ratio 2) in a
        ' 1000x700 area (about 1.43) gets height 400/800*1000 = 500, giving 1000x500.
        If tmpImg.Width / tmpImg.Height > printLoc.Width / printLoc.Height Then
            printLoc.Height = tmpImg.Height / tmpImg.Width * printLoc.Width
        Else
            printLoc.Width = tmpImg.Width / tmpImg.Height * printLoc.Height
        End If
        e.Graphics.DrawImage(tmpImg, printLoc)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Captures the image before the save dialog opens, so the dialog is not in the copied pixels.
    ''' </summary>
    Friend Sub SaveImage()
        Me.BringToFront()
        Me.TopMost = True
        CreateImage()
        UStripChart1.Refresh()
        ' Default name is Tag plus date, time and milliseconds with "/", "\", ":" and spaces
        ' turned into underscores, giving a file name without those separator characters.
        dlgSaveImage.FileName = dlgSaveImage.Tag.ToString + Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") + "__" + Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") + "_" + Now.Millisecond.ToString + ".gif"
        If dlgSaveImage.ShowDialog = Windows.Forms.DialogResult.OK Then
            tmpImg.Save(dlgSaveImage.FileName, System.Drawing.Imaging.ImageFormat.Gif)
        End If
        Me.TopMost = False
        UStripChart1.Refresh()
    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpan.DropDownClosed
        ' The combo's item order must match the chart's standard span order, because the index is
        ' passed directly.
        UStripChart1.SetSpan(cboSpan.SelectedIndex)
    End Sub

    Private Sub UStripChart1_ZoomChange(ByVal seconds As Integer) Handles UStripChart1.ZoomChange
        ' Maps a zoomed span in seconds back to its combo index. A value matching no standard span
        ' leaves the selection unchanged.
        For i As Integer = LBound(UStripChart1._standardSpans) To UBound(UStripChart1._standardSpans)
            If seconds = UStripChart1._standardSpans(i) Then
                cboSpan.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub cboVerticalResolution_DropDownClosed(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles cboVerticalResolution.DropDownClosed
        ' The selected item must convert to Single; the chart receives ten times that value.
        UStripChart1.SetVerticalResolution(10 * CType(cboVerticalResolution.Items(cboVerticalResolution.SelectedIndex), Single))
    End Sub

    Private Sub rbAutoScroll_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles rbAutoScroll.Click, rbPause.Click
        ' The sender is matched to one of the two radio buttons by hash code to choose the
        ' scrolling command.
        Select Case sender.GetHashCode
            Case rbAutoScroll.GetHashCode
                UStripChart1.ScrollPause(UStripChart.SCROLLING_CMDS.CMD_AUTO_SCROLLING)

            Case rbPause.GetHashCode
                UStripChart1.ScrollPause(UStripChart.SCROLLING_CMDS.CMD_PAUSED)

        End Select

    End Sub

    Private Sub cmdClearTraceData_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles cmdClearTraceData.Click
        ' Clearing discards all trace data, so it runs only after a Yes answer.
        If MessageBox.Show("Completing this operation will clear all trace data. Continue?", _
                           Me.cmdClearTraceData.Text, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            UStripChart1.ClearTraceData()
        End If
    End Sub

    Private Sub cmdCopyTraceData2Clipboard_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles cmdCopyTraceData2Clipboard.Click
        UStripChart1.CopyData2Clipboard()
    End Sub

    ''' <summary>
    ''' The toolbar buttons and check box below forward straight to the chart control.
    ''' </summary>
    Private Sub cmdPrintImage_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles cmdPrintImage.Click
        UStripChart1.PrintImage()

    End Sub

    Private Sub cmdSaveImageToFile_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles cmdSaveImageToFile.Click
        UStripChart1.SaveImageToFile()
    End Sub

    Private Sub cmdSaveDataToFile_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles cmdSaveDataToFile.Click
        UStripChart1.SaveDataToFile()
    End Sub

    Private Sub cmdOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFile.Click
        UStripChart1.OpenFile()
    End Sub

    Private Sub chkUseDefaultPrintColors_CheckedChanged(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) Handles chkUseDefaultPrintColors.CheckedChanged
        UStripChart1.UseDefaultPrintColors(chkUseDefaultPrintColors.Checked)
    End Sub

    Private Sub UStripChart1_SelectedTraceChanged(ByVal selTrace As TRACES) Handles UStripChart1.SelectedTraceChanged
        ' Refreshes the grid so it shows settings for the newly selected trace.
        pgAppearance.Refresh()
    End Sub

    Private Sub cmdSetRefLevel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSetRefLevel.Click
        ' Starts the dialog at the current reference level and writes it back only on OK; the form
        ' is refreshed either way.
        Dim dlg As New dlgSetStripChartRefLevel
        dlg.RefLevel_dBm = Me.UStripChart1.udRefLevel.Value
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            UStripChart1.udRefLevel.Value = dlg.RefLevel_dBm
        End If
        Refresh()
    End Sub

#End Region
End Class
