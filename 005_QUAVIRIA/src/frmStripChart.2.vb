''' <summary>
''' An MDI child window that plots values from subscribed measurement sources on a strip chart
''' control, and can print or save a snapshot of itself. Sources are kept in a Collection keyed by
''' serial number. AddSource hooks this form's NewData handler to each source's event, and NewData
''' passes a value to the chart only while its source is still in that collection. The caption is
''' rebuilt from the collection after every add or remove. Printing and saving both first copy the
''' visible client area into tmpImg through CreateImage, and the print page handler then scales that
''' bitmap onto the page.
''' </summary>
Public Class frmStripChart
    Implements IMeasurementSink

    ''' <summary>
    ''' Subscribed sources keyed by their SN; stays Nothing until the first AddSource creates it.
    ''' </summary>
    Private MS As Collection
    Private cntr As Integer = 0
    Private lockHeight As Boolean = False
    ''' <summary>
    ''' -1 means no index has been assigned yet; SetText takes one from frmMain.NextDummyId on its
    ''' first call and keeps it for the life of the window.
    ''' </summary>
    Private windowIndex As Integer = -1
    Private _initLocation As Point          ' Location this window should open up in within the MDI area

    Private Sub SetToLockedHeight()
        ' Fills the parent's client height, less the main toolbar and a 5 pixel margin.
        Me.Height = frmMain.ClientRectangle.Height - frmMain.tsMain.Height - 5
    End Sub

    Friend Sub MDIResize()
        ' Acts only while lockHeight is set; the form's Resize handler clears that flag on every
        ' resize.
        If lockHeight Then SetToLockedHeight()
    End Sub

    Friend WriteOnly Property InitialLocation() As Object
        Set(ByVal value As Object)
            ' The Object value is converted to a Point on assignment. It is applied to Location
            ' only in the Shown handler.
            _initLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the form geometry and chart colors saved before printing with print-friendly colors,
    ''' so the Finally block in PrintForm can put them back.
    ''' </summary>
    Private Structure SavedSizeAndColors
        Public FormLocation As System.Drawing.Point
        Public FormSize As System.Drawing.Point
        Public Backcolor As Color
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

    Friend Function DataSourceSlotAvailable(ByVal sn As String) As Boolean
        Return UStripChart1.DataSourceSlotAvailable(sn)
    End Function
    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
        ' Drops values from any source no longer in MS, so a late event after removal does not
        ' reach the chart.
        If Me.MS.Contains(source.SN) Then
            UStripChart1.NewData(source, value)
        End If
    End Sub

    ''' <summary>
    ''' Builds the caption from Tag, the window index and the source serial numbers. For example,
    ''' Tag "Chart", index 3 and sources A and B give "Chart[3]: A, B". With no sources it gives
    ''' "Chart[3]: Unassigned".
    ''' </summary>
    Private Sub SetText()
        If windowIndex < 0 Then
            windowIndex = frmMain.NextDummyId()
        End If

        If IsNothing(Me.MS) Then
            Me.Text = Me.Tag.ToString & "[" & windowIndex & "]: Unassigned"
        ElseIf (Me.MS.Count = 0) Then
            Me.Text = Me.Tag.ToString & "[" & windowIndex & "]: Unassigned"
        Else
            Me.Text = Me.Tag.ToString & "[" & windowIndex & "]:"
            Dim traceSrc As IMeasurementSource
            For Each traceSrc In MS
                ' A caption still ending in ":" has no SN yet, so the first SN gets a space and
                ' each later one gets a comma.
                If (Text.Trim.Last = ":") Then
                    Text = Text + " " + traceSrc.SN
                Else
                    Text = Text + ", " + traceSrc.SN
                End If
            Next
        End If

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Friend Sub RemoveAllSources()
        If IsNothing(Me.MS) Then Exit Sub
        Dim o As Object
        If Me.MS.Count > 0 Then
            For Each o In Me.MS
                ' Unhooks the event before dropping the source, so no further values are routed to
                ' this form.
                RemoveHandler DirectCast(o, IMeasurementSource).NewData, AddressOf Me.NewData
                Me.MS.Remove(DirectCast(o, IMeasurementSource).SN)
            Next

        End If
        SetText()
    End Sub

    Public Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        If Me.MS.Count > 0 Then
            If Me.MS.Contains(source.SN) Then
                RemoveHandler source.NewData, AddressOf Me.NewData
                Me.MS.Remove(source.SN)
            End If
        End If
        SetText()
    End Sub

    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource
        If IsNothing(Me.MS) Then Me.MS = New Collection()
        ' A source whose SN is already present is ignored, so its handler is never attached twice.
        ' A second attachment would deliver each value twice.
        If Not Me.MS.Contains(source.SN) Then
            Me.MS.Add(source, source.SN)
            AddHandler source.NewData, AddressOf Me.NewData
        End If
        SetText()
    End Sub


    Public Function Sources() As Collection Implements IMeasurementSink.Sources
        ' Returns the form's own collection, not a copy, and it is Nothing if no source has been
        ' added.
        Sources = Me.MS
    End Function

    Private Sub frmStripChart_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Makes the chart's interface the object shown in the main window's property grid whenever
        ' this window gains focus.
        frmMain.PropertyPageObject = Me.UStripChart1.ControlInterface
        frmMain.PropertyPageObjectName(Me.Text)
    End Sub

    Private Sub frmStripChart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Repaints the whole form on resize and draws off-screen to reduce flicker.
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True
    End Sub
    Private Sub frmStripChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lockHeight = False
    End Sub

    Private Sub frmStripChart_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SetText()
        UStripChart1.MDIParent = Me.MdiParent
        ' Applies the location given through InitialLocation, replacing wherever the form first
        ' appeared.
        Me.Location = _initLocation
    End Sub
    Friend Sub RefreshPropertyPage()
        frmMain.pg.Refresh()
    End Sub

    Friend Sub CreateImage()
        ' Repaints first because CopyFromScreen reads actual screen pixels. Anything covering the
        ' form would be captured too, which is why callers bring it to the front and make it
        ' TopMost.
        Me.Refresh()

        ' Any earlier capture is disposed before being replaced.
        If tmpImg IsNot Nothing Then tmpImg.Dispose()
        tmpImg = New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim g As Graphics = System.Drawing.Graphics.FromImage(tmpImg)
        g.CopyFromScreen(Me.PointToScreen(Me.ClientRectangle.Location), New Point(0, 0), Me.ClientRectangle.Size)
        g.Dispose()
    End Sub

    Friend Sub PrintForm(ByVal useDefaultPrintColors As Boolean)
        Me.BringToFront()
        Dim szSave As Size
        Dim staticData As New SavedSizeAndColors

        ' If the "Use Default Print Colors" box is checked, save the current
        ' background color, grid color, and trace colors. Then set the colors
        ' to print-friendly.
        If useDefaultPrintColors Then
            'Save the original size and color settings and set the print-friendly settings

            staticData.FormLocation = Me.Location
            ' Only taken when print colors are swapped; otherwise staticData stays unused and
            ' nothing is restored.
            staticData.FormSize = Me.Size
            staticData.Backcolor = Me.UStripChart1.ControlInterface.CtlBackGroundColor
            staticData.Gridcolor = Me.UStripChart1.ControlInterface.CtlGridColor

            staticData.T1.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor1
            staticData.T1.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor1

            staticData.T2.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor2
            staticData.T2.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor2

            staticData.T3.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor3
            staticData.T3.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor3

            staticData.T4.MarkerColor = Me.UStripChart1.ControlInterface.CtlMarkerColor4
            staticData.T4.TraceColor = Me.UStripChart1.ControlInterface.CtlTraceColor4
        End If

        If useDefaultPrintColors Then
            Me.UStripChart1.ControlInterface.CtlBackGroundColor = Color.White
            Me.UStripChart1.ControlInterface.CtlGridColor = Color.Gray

            Me.UStripChart1.ControlInterface.CtlMarkerColor1 = Color.Red
            Me.UStripChart1.ControlInterface.CtlTraceColor1 = Color.Red

            Me.UStripChart1.ControlInterface.CtlMarkerColor2 = Color.Blue
            Me.UStripChart1.ControlInterface.CtlTraceColor2 = Color.Blue

            Me.UStripChart1.ControlInterface.CtlMarkerColor3 = Color.Green
            Me.UStripChart1.ControlInterface.CtlTraceColor3 = Color.Green

            Me.UStripChart1.ControlInterface.CtlMarkerColor4 = Color.Cyan
            Me.UStripChart1.ControlInterface.CtlTraceColor4 = Color.Cyan
        End If

        Me.TopMost = True
        Try
        ' The size is saved and restored around the capture, so the form keeps its on-screen size.
        szSave = Me.Size
        Me.CreateImage()
        Me.Size = szSave
        Me.UStripChart1.Refresh()

        ' Print raises PrintPage, which draws the tmpImg captured just above.
        Me.PrintDoc.DefaultPageSettings.Landscape = True

        Me.PrintDoc.Print()

        Finally
        ' In Finally, so TopMost, geometry and colors are restored even if printing throws.
        Me.TopMost = False           ' Do not need this form on top.
        'Restore the original settings

        If useDefaultPrintColors Then
            Me.Location = staticData.FormLocation
            Me.Size = staticData.FormSize

            Me.UStripChart1.ControlInterface.CtlBackGroundColor = staticData.Backcolor
            Me.UStripChart1.ControlInterface.CtlGridColor = staticData.Gridcolor

            Me.UStripChart1.ControlInterface.CtlMarkerColor1 = staticData.T1.MarkerColor
            Me.UStripChart1.ControlInterface.CtlTraceColor1 = staticData.T1.TraceColor

            Me.UStripChart1.ControlInterface.CtlMarkerColor2 = staticData.T2.MarkerColor
            Me.UStripChart1.ControlInterface.CtlTraceColor2 = staticData.T2.TraceColor

            Me.UStripChart1.ControlInterface.CtlMarkerColor3 = staticData.T3.MarkerColor
            Me.UStripChart1.ControlInterface.CtlTraceColor3 = staticData.T3.TraceColor

            Me.UStripChart1.ControlInterface.CtlMarkerColor4 = staticData.T4.MarkerColor
            Me.UStripChart1.ControlInterface.CtlTraceColor4 = staticData.T4.TraceColor

        End If
        Me.UStripChart1.Refresh()
        End Try

    End Sub

    Friend Sub OpenWithData(ByVal str As String)
        Me.UStripChart1.OpenWithData(str)

    End Sub

    Friend Sub Paused()
        UStripChart1.Paused()
    End Sub
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, _
        ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
        Handles PrintDoc.PrintPage

        Dim bnds As Rectangle = e.MarginBounds

        ' Extends the margin rectangle back to start at (10,10). With MarginBounds at (100,100)
        ' sized 900x650, bnds becomes 990x740 at (10,10).
        bnds.Size = New Size(bnds.Size.Width + bnds.Location.X - 10, bnds.Size.Height + bnds.Location.Y - 10)
        bnds.Location = New Point(10, 10)
        Dim imgAR As Double

        ' First - calculate the aspect ratio of the printed image.
        imgAR = Me.tmpImg.Width / tmpImg.Height

        ' Now, determine if the image is too wide for the page.
        If imgAR > bnds.Width / bnds.Height Then
            ' If so, then we need to scale it to be width-limited, so recalculate the
            ' height based on the width-limit.
            bnds.Height = tmpImg.Height / tmpImg.Width * bnds.Width
        Else
            ' If not, calculate the width based on the height-limit.
            bnds.Width = tmpImg.Width / tmpImg.Height * bnds.Height

        End If

        e.Graphics.DrawImage(Me.tmpImg, bnds)
        ' The snapshot always fits on one page.
        e.HasMorePages = False

    End Sub

    Friend Sub SaveImage()
        Dim fname As String
        Me.BringToFront()
        Me.TopMost = True           ' Keep this window on top while saving the file.
        CreateImage()
        UStripChart1.Refresh()
        ' The default name is the dialog's Tag followed by the current date and time, with
        ' separators and spaces replaced by underscores. Milliseconds are appended so that saves
        ' within the same minute still differ.
        dlgSaveImage.FileName = dlgSaveImage.Tag.ToString + Now.ToShortDateString().Replace("/", "_").Replace("\", "_").Replace(" ", "_") + "__" + Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") + "_" + Now.Millisecond.ToString + ".gif"

        If dlgSaveImage.ShowDialog() = Windows.Forms.DialogResult.OK Then

            fname = Me.dlgSaveImage.FileName
            ' Saves the capture taken above, not a fresh one, so it matches the screen at the time
            ' the dialog opened.
            tmpImg.Save(fname, Imaging.ImageFormat.Gif)
        End If

        Me.TopMost = False
        UStripChart1.Refresh()

    End Sub

    ''' <summary>
    ''' Shared by CreateImage, PrintDoc_PrintPage and SaveImage; Nothing until the first
    ''' CreateImage.
    ''' </summary>
    Private tmpImg As Bitmap

End Class
